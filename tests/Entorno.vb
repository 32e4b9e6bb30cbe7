Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Las pruebas que usan la base comparten el sustituto de SQL Server, con una base nueva.
''' </summary>
<CollectionDefinition("Base")>
Public Class Base
    Implements ICollectionFixture(Of Servidor)
End Class

Public Class Servidor
    Implements IDisposable
    Private ReadOnly _servidor As Process

    Public Sub New()
        ' Un puerto libre, para no chocar con el programa abierto en 14330; Conexion.xml lo sigue.
        Dim libre As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, Net.IPEndPoint).Port
        libre.Stop()
        Dim conexion As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Conexion.xml")
        File.WriteAllText(conexion, Text.RegularExpressions.Regex.Replace(File.ReadAllText(conexion), "127\.0\.0\.1,\d+", "127.0.0.1," & puerto))
        Dim base As String = Path.Combine(Path.GetTempPath(), "padron-" & Guid.NewGuid().ToString("N") & ".db")
        Dim inicio As New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} ""{2}"" ""{3}""",
            Path.Combine(Raiz, "stubs", "SqlServer", "bin", "SqlServerStub.dll"), puerto, base, Path.Combine(Raiz, "db", "Padron.sql")))
        inicio.UseShellExecute = False
        inicio.RedirectStandardOutput = True
        _servidor = Process.Start(inicio)
        Do
            Dim linea As String = _servidor.StandardOutput.ReadLine()
            If linea Is Nothing Then Throw New Exception("El sustituto de SQL Server no arrancó.")
            If linea.Contains("listening") Then Exit Do
        Loop
        _servidor.StandardOutput.ReadToEndAsync()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _servidor.Kill()
    End Sub
End Class

''' <summary>
''' Lo que comparten las pruebas: consultas a la base, la tarjeta del lector sustituto, y la
''' espera de formularios y mensajes.
''' </summary>
Public Module Entorno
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
    ''' Abre la ventana hija T con el menú de la ventana principal.
    ''' </summary>
    Public Function AbrirMenu(Of T As Form)(ByVal menu As ToolStripMenuItem) As T
        menu.PerformClick()
        Dim forma As T = Application.OpenForms.OfType(Of T)().Single(Function(f) Not f.IsDisposed)
        Esperar(Function() forma.Visible)
        Return forma
    End Function

    ''' <summary>
    ''' Cierra, mientras dura la prueba, cada cuadro de mensaje que se abra y guarda su texto; luego
    ''' corre alCerrar, si se da.
    ''' </summary>
    Public Function CerrarMensajes(Optional ByVal alCerrar As Action = Nothing) As IDisposable
        Mensajes.Clear()
        Dim reloj As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each forma As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If forma.GetType().Name <> "MessageBoxForm" OrElse Not forma.Visible Then Continue For
                                       Mensajes.Add(CStr(forma.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(forma)))
                                       forma.Close()
                                       If alCerrar IsNot Nothing Then alCerrar()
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

Public Module Sesion
    ''' <summary>
    ''' Entra con el usuario del script (1001, 2468) y devuelve la ventana principal abierta.
    ''' </summary>
    Public Function IniciarSesion(Optional ByVal login As Padron.frmLogin = Nothing) As Padron.MDIPrincipal
        For Each abierta As Form In Application.OpenForms.OfType(Of Padron.MDIPrincipal)().ToList()
            abierta.Dispose()
        Next
        If login Is Nothing Then
            login = New Padron.frmLogin
            login.Show()
        End If
        login.txtUsr.Text = "1001"
        login.txtPws.Text = "2468"
        login.OK.PerformClick()
        Assert.True(login.IsDisposed)
        Dim principal As Padron.MDIPrincipal = Application.OpenForms.OfType(Of Padron.MDIPrincipal)().Single(Function(f) Not f.IsDisposed)
        Esperar(Function() principal.Visible)
        Return principal
    End Function
End Module
