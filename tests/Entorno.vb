Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lo que comparten las pruebas: el sustituto de SQL Server con una base nueva (una vez por
''' corrida), la tarjeta del lector sustituto, y la espera de formularios y mensajes.
''' </summary>
Public Module Entorno
    Private ReadOnly _candado As New Object
    Private _servidor As Process
    Public ReadOnly Raiz As String = BuscarRaiz()
    ''' <summary>
    ''' Textos de los mensajes que las pruebas cerraron, en orden.
    ''' </summary>
    Public ReadOnly Mensajes As New List(Of String)

    Private Function BuscarRaiz() As String
        Dim carpeta As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(carpeta, "db", "Padron.sql"))
            carpeta = Path.GetDirectoryName(carpeta.TrimEnd("/"c))
        Loop
        Return carpeta
    End Function

    Public Sub IniciarBase()
        SyncLock _candado
            If _servidor IsNot Nothing Then Return
            Dim base As String = Path.Combine(Path.GetTempPath(), "padron-" & Guid.NewGuid().ToString("N") & ".db")
            Dim inicio As New ProcessStartInfo("dotnet", String.Format("""{0}"" 14330 ""{1}"" ""{2}""",
                Path.Combine(Raiz, "stubs", "SqlServer", "bin", "SqlServerStub.dll"), base, Path.Combine(Raiz, "db", "Padron.sql")))
            inicio.UseShellExecute = False
            inicio.RedirectStandardOutput = True
            _servidor = Process.Start(inicio)
            Do
                Dim linea As String = _servidor.StandardOutput.ReadLine()
                If linea Is Nothing Then Throw New Exception("El sustituto de SQL Server no arrancó.")
                If linea.Contains("listening") Then Exit Do
            Loop
            _servidor.StandardOutput.ReadToEndAsync()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() _servidor.Kill()
        End SyncLock
    End Sub

    Public Function Consulta(ByVal sql As String) As DataTable
        Dim datos As DataSet = New Negocio.ConexionDatos().ObtenerFuenteDeDatos(sql)
        Assert.NotNull(datos)
        Return datos.Tables(0)
    End Function

    Public Sub Ejecutar(ByVal sql As String)
        Assert.Null(New Negocio.ConexionDatos().Actualizar(sql))
    End Sub

    ''' <summary>
    ''' Pone en el lector una copia de la tarjeta dada (la de fábrica si no se da) y devuelve su ruta.
    ''' </summary>
    Public Function PonerTarjeta(Optional ByVal origen As String = Nothing) As String
        Dim ruta As String = Path.Combine(Path.GetTempPath(), "tarjeta-" & Guid.NewGuid().ToString("N") & ".txt")
        File.Copy(If(origen, Path.Combine(Raiz, "stubs", "MasterRD", "tarjeta-fabrica.txt")), ruta)
        Environment.SetEnvironmentVariable("MASTERRD_TARJETA", ruta)
        Return ruta
    End Function

    Public Sub QuitarTarjeta()
        Environment.SetEnvironmentVariable("MASTERRD_TARJETA", Nothing)
    End Sub

    ''' <summary>
    ''' Los 32 dígitos del bloque n en el archivo de la tarjeta.
    ''' </summary>
    Public Function Bloque(ByVal tarjeta As String, ByVal n As Integer) As String
        Return File.ReadAllLines(tarjeta).Where(Function(l) l.Trim.Length = 32 AndAlso Not l.StartsWith("#")).ElementAt(n).Trim.ToUpper
    End Function

    ''' <summary>
    ''' Atiende la interfaz hasta que se cumpla la condición; falla al pasar el tiempo.
    ''' </summary>
    Public Sub Esperar(ByVal condicion As Func(Of Boolean), Optional ByVal segundos As Integer = 15)
        Dim limite As Date = Now.AddSeconds(segundos)
        Do Until condicion()
            If Now > limite Then Throw New TimeoutException("La condición no se cumplió a tiempo.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Cuando se abra un formulario T (también modal), corre la acción sobre él una vez.
    ''' </summary>
    Public Sub AlAbrir(Of T As Form)(ByVal accion As Action(Of T))
        Dim reloj As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   Dim forma As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If forma Is Nothing Then Return
                                   reloj.Stop()
                                   accion(forma)
                               End Sub
        reloj.Start()
    End Sub

    ''' <summary>
    ''' Cierra, mientras dura la prueba, cada cuadro de mensaje que se abra y guarda su texto.
    ''' </summary>
    Public Function CerrarMensajes() As IDisposable
        Mensajes.Clear()
        Dim reloj As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each forma As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If forma.GetType().Name <> "MessageBoxForm" OrElse Not forma.Visible Then Continue For
                                       Mensajes.Add(CStr(forma.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(forma)))
                                       forma.Close()
                                   Next
                               End Sub
        reloj.Start()
        Return reloj
    End Function

    ''' <summary>
    ''' Hace clic en la celda de la tabla, como el usuario.
    ''' </summary>
    Public Sub Clic(ByVal tabla As DataGridView, ByVal columna As Integer, ByVal fila As Integer, Optional ByVal contenido As Boolean = False)
        tabla.CurrentCell = tabla.Rows(fila).Cells(columna)
        Dim metodo As String = If(contenido, "OnCellContentClick", "OnCellClick")
        GetType(DataGridView).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tabla, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub
End Module
