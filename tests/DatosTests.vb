Imports Negocio

''' <summary>
''' Negocio.ConexionDatos contra el sustituto de SQL Server: reglas y caminos de error.
''' </summary>
<Collection("Base")>
Public Class DatosTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so _respuestaTexto and ObjetoDataSet never carry
    ''' over from one test to another.
    ''' </summary>
    Private ReadOnly _datos As ConexionDatos

    Public Sub New()
        _datos = New ConexionDatos(True, 1)
    End Sub

    <Fact>
    Public Sub Los_errores_se_devuelven_sin_lanzarse()
        ' Actualizar returns the exception instead of throwing it, and the message names the table
        ' that failed.
        Dim fallo As Exception = _datos.Actualizar("Update TablaQueNoExiste Set X=1")
        Assert.NotNull(fallo)
        Assert.Contains("TablaQueNoExiste", fallo.Message)
        Dim datos As DataSet = _datos.ObtenerFuenteDeDatos("select * from TablaQueNoExiste")
        Assert.False(_datos.EsFuenteDatosValido(datos))
        ' A query that runs but returns no rows counts as not valid, just like a failed query.
        Assert.False(_datos.EsFuenteDatosValido(_datos.ObtenerFuenteDeDatos("select * from TipoTag where TipoTagID=0")))
        Assert.True(_datos.EsFuenteDatosValido(_datos.ObtenerFuenteDeDatos("select * from TipoTag")))
        ' The starting value 5 shows that Maximo overwrites its ByRef argument: a Max over no rows
        ' gives 0 and returns Nothing.
        Dim maximo As Long = 5
        Assert.Null(_datos.Maximo("select Max(Folio) from PadronNFC where TagID='ninguna'", maximo))
        Assert.Equal(0L, maximo)
        Assert.NotNull(_datos.Maximo("select Max(X) from TablaQueNoExiste", maximo))
    End Sub

    <Fact>
    Public Sub Usuario_por_clave_y_contraseña()
        Dim usuario As DataSet = _datos.ObtenerDatosUsuario("1001", "2468")
        Assert.Equal(1, usuario.Tables(0).Rows(0)("UsuarioTipoID"))
        ' A wrong password gives a DataSet with an empty table, not Nothing, and the reason goes
        ' to _respuestaTexto.
        Assert.Empty(_datos.ObtenerDatosUsuario("1001", "2469").Tables(0).Rows)
        Assert.Equal("Usuario o contraseña incorrectos.", _datos._respuestaTexto)
    End Sub

    <Fact>
    Public Sub GuardarSerie_da_de_alta_o_actualiza_y_la_lista_filtra_por_serie()
        Dim antes As Integer = _datos.ContabilizarTags()
        Assert.Null(_datos.GuardarSerie("1", "7770001", 1, "PadronNFC", 1))
        Assert.Null(_datos.GuardarSerie("1", "7770002", 2, "PadronNFC", 1))
        ' A second save of serial 7770001 updates the existing row, so three calls with two
        ' distinct serials add only two tags.
        Assert.Null(_datos.GuardarSerie("1", "7770001", 3, "PadronNFC", 1))
        Assert.Equal(antes + 2, _datos.ContabilizarTags())

        ' On success this returns Nothing and puts a table named after the second argument into
        ' ObjetoDataSet.
        Assert.Null(_datos.CargarListaPorSerie("7770001", "Detalle", False))
        Dim tabla As DataTable = _datos.ObjetoDataSet.Tables(0)
        Assert.Equal("Detalle", tabla.TableName)
        Assert.Equal({"ID", "TagID", "Tipo", "Fecha"}, tabla.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
        Assert.Single(tabla.Rows)
        ' Tipo is 3, the last save, so the update replaced the type from the first save.
        Assert.Equal(3, tabla.Rows(0)("Tipo"))
        Assert.IsType(Of Date)(tabla.Rows(0)("Fecha"))
        ' GuardarSerie leaves Folio null.
        Assert.True(IsDBNull(Consulta("select Folio from PadronNFC where TagID='7770001'").Rows(0)(0)))

        Assert.Null(_datos.CargarListaPorSerie("", "Lista", True))
        ' With an empty serial and True, every tag is listed, so the row count matches
        ' ContabilizarTags.
        Assert.Equal(antes + 2, _datos.ObjetoDataSet.Tables(0).Rows.Count)
    End Sub
End Class
