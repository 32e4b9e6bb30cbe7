Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml

Namespace Global.Negocio

    ''' <summary>
    ''' Acceso a la base de datos Peaje_TKZ_Padron. La cadena de conexión es el texto del primer
    ''' hijo de la raíz Plazas de Conexion.xml, junto al programa. Los errores se devuelven o quedan
    ''' en _respuestaTexto; no se lanzan a los formularios.
    ''' </summary>
    Public Class ConexionDatos
        ''' <summary>
        ''' Holds the message of the latest failure: the constructor, Llenar and ContabilizarTags
        ''' store ex.Message here, and ObtenerDatosUsuario replaces it with a message meant for the
        ''' user.
        ''' </summary>
        Public _respuestaTexto As String = String.Empty
        ''' <summary>
        ''' One connection serves the whole object. Escalar opens it and closes it in Finally, and
        ''' Llenar closes it after the adapter runs, so each call starts from a closed connection.
        ''' </summary>
        Private _conexion As New SqlConnection
        Private _objetoDataSet As New DataSet

        Public ReadOnly Property ObjetoDataSet As DataSet
            Get
                Return _objetoDataSet
            End Get
        End Property

        ''' <summary>
        ''' With leerConexion False the connection string stays empty, so any later query fails. Its
        ''' message then reaches _respuestaTexto or the returned exception.
        ''' </summary>
        Public Sub New(Optional ByVal leerConexion As Boolean = True, Optional ByVal BaseDato As Integer = 1)
            If Not leerConexion Then Return
            Try
                Dim xmConfig As New XmlDocument
                xmConfig.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Conexion.xml"))
                ' A missing file, a missing Plazas root or a root with no children throws here.
                ' The catch keeps the message, and the object is still built, with an empty
                ' connection string.
                _conexion.ConnectionString = xmConfig.SelectSingleNode("/Plazas").ChildNodes(0).InnerText.Trim
            Catch ex As Exception
                _respuestaTexto = ex.Message
            End Try
        End Sub

        Public Function EsFuenteDatosValido(ByVal fuente As DataSet) As Boolean
            ' True only when there is a first table with at least one row. A failed Llenar
            ' (Nothing) and an empty result both give False.
            Return fuente IsNot Nothing AndAlso fuente.Tables.Count > 0 AndAlso fuente.Tables(0).Rows.Count > 0
        End Function

        Public Function ObtenerFuenteDeDatos(ByVal consulta As String) As DataSet
            ' The text runs as given, with no parameters, into a table named Table. A failure
            ' gives Nothing, with the message in _respuestaTexto.
            Return Llenar(New SqlCommand(consulta), "Table")
        End Function

        Public Function Actualizar(ByVal consulta As String, ByVal ParamArray parametros As SqlParameter()) As Exception
            Dim comando As New SqlCommand(consulta)
            comando.Parameters.AddRange(parametros)
            ' Returns Nothing on success or the exception raised by Escalar. The statement's own
            ' result is discarded.
            Return Ejecutar(comando)
        End Function

        Public Function Maximo(ByVal consulta As String, ByRef valorMaximo As Long) As Exception
            Try
                Dim valor As Object = Escalar(New SqlCommand(consulta))
                ' ExecuteScalar gives Nothing when the query returns no rows, and MAX over an
                ' empty table gives DBNull. Both become 0 here.
                valorMaximo = If(valor Is Nothing OrElse IsDBNull(valor), 0, CLng(valor))
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        Public Function ObtenerDatosUsuario(ByVal usuario As String, ByVal contraseña As String) As DataSet
            Dim comando As New SqlCommand("SELECT * FROM Usuario WHERE UsuarioID=@usuario AND Contrasena=@contrasena")
            comando.Parameters.AddWithValue("@usuario", usuario)
            comando.Parameters.AddWithValue("@contrasena", contraseña)
            Dim datos As DataSet = Llenar(comando, "Usuario")
            ' Nothing means the query itself failed, so the adapter's message gets a prefix. An
            ' empty table means no row matched both the user and the password.
            If datos Is Nothing Then
                _respuestaTexto = "No fue posible consultar el usuario: " & _respuestaTexto
            ElseIf datos.Tables(0).Rows.Count = 0 Then
                _respuestaTexto = "Usuario o contraseña incorrectos."
            End If
            Return datos
        End Function

        ''' <summary>
        ''' Da de alta la tarjeta en la tabla, o actualiza su renglón si la serie ya está.
        ''' </summary>
        Public Function GuardarSerie(ByVal usuario As String, ByVal serie As String, ByVal tipoTag As Integer, ByVal tablaNombre As String, ByVal casetaID As Integer) As Exception
            Try
                ' This takes two round trips: the count decides whether comando stays an INSERT or
                ' becomes an UPDATE of the existing row. Both texts use the same four parameter
                ' names, so the parameters are added once, after the choice.
                Dim cuenta As New SqlCommand("SELECT COUNT(*) FROM " & tablaNombre & " WHERE TagID=@serie")
                cuenta.Parameters.AddWithValue("@serie", serie)
                Dim comando As New SqlCommand("INSERT INTO " & tablaNombre & " (TagID,TipoTagID,CasetaID,UsuarioID) VALUES (@serie,@tipo,@caseta,@usuario)")
                If CInt(Escalar(cuenta)) > 0 Then
                    comando.CommandText = "UPDATE " & tablaNombre & " SET TipoTagID=@tipo, CasetaID=@caseta, UsuarioID=@usuario, Fecha=GETDATE() WHERE TagID=@serie"
                End If
                comando.Parameters.AddWithValue("@serie", serie)
                comando.Parameters.AddWithValue("@tipo", tipoTag)
                comando.Parameters.AddWithValue("@caseta", casetaID)
                ' A usuario that is not a whole number makes CInt throw. The catch returns that
                ' exception, and nothing is written, since only the count has run.
                comando.Parameters.AddWithValue("@usuario", CInt(usuario))
                Return Ejecutar(comando)
            Catch ex As Exception
                Return ex
            End Try
        End Function

        ''' <summary>
        ''' Llena ObjetoDataSet con una tabla tablaNombre de renglones de PadronNFC (ID, TagID, Tipo,
        ''' Fecha): todos, o sólo los de esa serie o folio.
        ''' </summary>
        Public Function CargarListaPorSerie(ByVal serie As String, ByVal tablaNombre As String, ByVal todos As Boolean) As Exception
            Dim comando As New SqlCommand("SELECT PadronNFCID AS ID, TagID, TipoTagID AS Tipo, Fecha FROM PadronNFC")
            If Not todos Then
                ' One search text matches either the serial or the folio compared as text, so
                ' "1234" finds TagID 1234 or Folio 1234.
                comando.CommandText &= " WHERE TagID=@serie OR CAST(Folio AS VARCHAR(20))=@serie"
                comando.Parameters.AddWithValue("@serie", serie)
            End If
            Dim datos As DataSet = Llenar(comando, tablaNombre)
            ' The failure's message is wrapped in a new exception, and ObjetoDataSet keeps its
            ' previous contents.
            If datos Is Nothing Then Return New Exception(_respuestaTexto)
            _objetoDataSet = datos
            Return Nothing
        End Function

        Public Function ContabilizarTags() As Integer
            ' A failure returns 0, the same value as an empty PadronNFC, and leaves the message in
            ' _respuestaTexto.
            Try
                Return CInt(Escalar(New SqlCommand("SELECT COUNT(*) FROM PadronNFC")))
            Catch ex As Exception
                _respuestaTexto = ex.Message
                Return 0
            End Try
        End Function

        Public Sub CerrarDatos()
            _conexion.Close()
        End Sub

        ''' <summary>
        ''' SqlDataAdapter.Fill opens the closed connection itself and closes it again, and the
        ''' Finally closes it as well. A failure gives Nothing instead of throwing.
        ''' </summary>
        Private Function Llenar(ByVal comando As SqlCommand, ByVal tablaNombre As String) As DataSet
            Try
                comando.Connection = _conexion
                Dim datos As New DataSet
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(datos, tablaNombre)
                End Using
                Return datos
            Catch ex As Exception
                _respuestaTexto = ex.Message
                Return Nothing
            Finally
                CerrarDatos()
            End Try
        End Function

        ''' <summary>
        ''' INSERT and UPDATE statements run through ExecuteScalar and the value is ignored. Errors,
        ''' including a failed Open, come back as the returned exception.
        ''' </summary>
        Private Function Ejecutar(ByVal comando As SqlCommand) As Exception
            Try
                Escalar(comando)
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        ''' <summary>
        ''' There is no catch here: errors reach the caller, and each caller catches them. Finally
        ''' closes the connection whether the command succeeded or not.
        ''' </summary>
        Private Function Escalar(ByVal comando As SqlCommand) As Object
            Try
                comando.Connection = _conexion
                _conexion.Open()
                Return comando.ExecuteScalar()
            Finally
                CerrarDatos()
            End Try
        End Function
    End Class
End Namespace
