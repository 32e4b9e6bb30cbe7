Imports Padron
Imports EnsambladoTag

''' <summary>
''' Asignación de tarjetas a residentes (frmAsignacionTag) y renovación de vencidas (frmPadron).
''' </summary>
<Collection("Base")>
Public Class AsignacionTests
    ''' <summary>
    ''' Register strings passed as-is to GrabaPg8910Saldos when a card is written; Exento is
    ''' accepted for assignment and Prepago is rejected with "Tipo tag no válido.".
    ''' </summary>
    Private Const Exento As String = "716789546982656565656565656565656577657189506965656565656565656565657485"
    Private Const Prepago As String = "716989546782656565656565656565656589656589506965656565656565656565657873"
    ''' <summary>
    ''' Expected expiry, 30 days from today's date; the database row and card block 14 after each
    ''' assignment are compared to it.
    ''' </summary>
    Private ReadOnly _vence As Date = Now.Date.AddDays(30)

    ''' <summary>
    ''' Una tarjeta personalizada con ese folio y registro de tipo, cuyos trailers 11 y 15 tienen la
    ''' llave A 000000000000 (como la deja el escritor de bloques de frmInicializar).
    ''' </summary>
    Private Function Tarjeta(ByVal folio As Long, ByVal registro As String, Optional ByVal vigencia As String = "") As String
        ' Places a fresh card, opens port 1 and reads its UID, then writes blocks 13, 14, the type
        ' register and the two trailers, each with key FFFFFFFFFFFF, asserting every write returns
        ' OK.
        Dim ruta As String = PonerTarjeta()
        Dim lector As New IBDual
        lector.AbrePto(1)
        lector.SolicitaUID()
        ' A folio of 0 or less leaves block 13 as 32 zeros, which the zero-number case below
        ' relies on.
        Dim folioCifrado As String = If(folio > 0, New Folio With {.Folio = folio}.Encriptar(), "")
        Assert.Equal("OK", lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 13, folioCifrado.PadLeft(32, "0"c), False))
        Assert.Equal("OK", lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 14, vigencia.PadLeft(32, "0"c), False))
        Assert.Equal("OK", lector.GrabaPg8910Saldos(registro, "FFFFFFFFFFFF"))
        Assert.Equal("OK", lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 11, "000000000000FF078069FFFFFFFFFFFF", False))
        Assert.Equal("OK", lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 15, "000000000000FF078069FFFFFFFFFFFF", False))
        Return ruta
    End Function

    Private Function NuevoResidente(ByVal nombre As String) As Integer
        Ejecutar("Insert Into Residente(Nombre,ApellidoPaterno,ApellidoMaterno,FechaNacimiento,Sexo,UsuarioTipoID,Activo) Values('" & nombre & "','TAG','PRUEBA','01/01/1980','F',3,1)")
        ' Max(ResidenteID) is taken as the row just inserted, so nothing else may insert residents
        ' between the two calls.
        Return Consulta("select Max(ResidenteID) as ID from Residente").Rows(0)(0)
    End Function

    Private Function Vencimiento(ByVal tarjeta As String) As Date
        ' Block 14 holds the vigencia zero-padded to 32 characters; its last 20 are decrypted as
        ' "fecha" and only the date part is kept.
        Return CDate(New Vigencia().DesEncriptar(Right(Bloque(tarjeta, 14), 20), "fecha")).Date
    End Function

    <Fact>
    Public Sub Asigna_una_tarjeta_exenta_al_residente_elegido()
        Dim folio As Long = 880001
        Dim ruta As String = Tarjeta(folio, Exento)
        Dim id As Integer = NuevoResidente("ASIGNA")
        Dim principal As MDIPrincipal = IniciarSesion()
        Dim forma As frmAsignacionTag = AbrirMenu(Of frmAsignacionTag)(principal.mnuAsignacion)
        Assert.Equal("Puerto Abierto.", forma.lblEstatus.Text)
        ' Sin residente elegido no se guarda, y la tarjeta no se queda con la vigencia.
        Esperar(Function() forma.lblEstatus.Text = "Falla al intentar guardar la asignación.")
        Assert.Equal(New String("0"c, 32), Bloque(ruta, 14))
        ' Single fails the test if the new resident is missing from the grid or listed twice.
        Dim fila As Integer = forma.dgUsuario.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(0).Value) = id).Index
        Clic(forma.dgUsuario, 1, fila, contenido:=True)
        Assert.Equal(id.ToString, forma.txtUsrID.Text)
        Assert.Equal("ASIGNATAGPRUEBA", forma.txtNombre.Text)

        Esperar(Function() forma.lblEstatus.Text.Contains("Asignado"))
        Assert.Equal("Tag: " & folio & " Asignado a Usuario: " & id & " con éxito.", forma.lblEstatus.Text)
        Dim asignacion As DataRow = Consulta("select * from AsiganacionPadron where TagID=" & folio).Rows(0)
        ' The saved row must carry the chosen resident, TipoTagID 98 and the 30-day expiry, and
        ' the card must carry the same date.
        Assert.Equal({id, 98, _vence}, {asignacion("UsuarioID"), asignacion("TipoTagID"), CDate(asignacion("Vigencia"))})
        Assert.Equal(_vence, Vencimiento(ruta))
        principal.Close()
    End Sub

    <Fact>
    Public Sub Rechaza_tipo_equivocado_tag_ya_asignado_y_numero_cero()
        Dim principal As MDIPrincipal = IniciarSesion()
        Dim forma As frmAsignacionTag = AbrirMenu(Of frmAsignacionTag)(principal.mnuAsignacion)
        ' Each Tarjeta call places a new card; the form reacts to it and the label is polled until
        ' the expected rejection shows.
        Tarjeta(880002, Prepago)
        Esperar(Function() forma.lblEstatus.Text = "Tipo tag no válido.")
        ' A prior assignment of 880003 makes the next card a duplicate.
        Ejecutar("Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (1,880003,98,1,'2099-01-01',1)")
        Tarjeta(880003, Exento)
        Esperar(Function() forma.lblEstatus.Text.Contains("Tag: 880003 ya existe en la base de datos."))
        Tarjeta(0, Exento)
        Esperar(Function() forma.lblEstatus.Text.Contains("Número tag no válido.0"))
        ' A card with nothing written gives "Tag Inválido".
        PonerTarjeta()
        Esperar(Function() forma.lblEstatus.Text = "Tag Inválido")
        ' Neither the wrong-type card nor the zero folio may have left an assignment row.
        Assert.Empty(Consulta("select * from AsiganacionPadron where TagID in (880002, 0)").Rows)
        principal.Close()
    End Sub

    <Fact>
    Public Sub Renueva_la_vigencia_vencida_desde_el_padron()
        Dim folio As Long = 880004
        ' VIGENTE holds 880006 until 2099, so RENUEVA's 2020 assignment of 880004 is the only
        ' expired one the padrón should list.
        Dim id As Integer = NuevoResidente("RENUEVA")
        NuevoResidente("REGRESA")
        Ejecutar("Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (" & NuevoResidente("VIGENTE") & ",880006,98,1,'2099-01-01',1)")
        Ejecutar("Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (" & id & "," & folio & ",98,1,'2020-05-01',1)")
        ' An old vigencia dated 2020-05-01, encrypted into block 14 of both cards so each reads as
        ' expired.
        Dim anterior As New Vigencia With {.DiaAlta = 1, .DiasActivacion = 1, .MesAlta = 204, .Fecha = New Date(2020, 5, 1), .Hora = "10:00:00"}
        Dim principal As MDIPrincipal = IniciarSesion()
        Ejecutar("Update Residente Set Activo=1 where ResidenteID=" & id)
        Dim forma As frmAsignacionTag = AbrirMenu(Of frmAsignacionTag)(principal.mnuAsignacion)
        ' Una tarjeta con otro folio no es la del padrón elegido.
        Dim otra As String = Tarjeta(880005, Exento, anterior.Encriptar())
        Dim vencidas As Integer = 0
        Dim sinCoincidencias As Integer = -1
        Dim fallo As Exception = Nothing
        ' Runs on the padrón form when it opens: checks that filters with *, [ match nothing
        ' without throwing, counts RENUEVA's expired rows, then edits the first one.
        Dim editar As Action(Of frmPadron) = Sub(padron)
                                                 padron.TabControl1.SelectedTab = padron.TabListaNegra
                                                 ' *, %, [ y ] en los filtros se buscan como texto.
                                                 Try
                                                     padron.txtUsuarioID.Text = "RENUEVA*TAG"
                                                     padron.TextBox1.Text = "RENUEVA["
                                                     sinCoincidencias = padron.dgUsuario.Rows.Count + padron.dgUsuarioNegra.Rows.Count
                                                 Catch ex As Exception
                                                     fallo = ex
                                                 End Try
                                                 padron.TextBox1.Text = "RENUEVA"
                                                 vencidas = padron.dgUsuarioNegra.Rows.Count
                                                 Clic(padron.dgUsuarioNegra, padron.dgUsuarioNegra.Columns("btn").Index, 0)
                                                 ' Si Editar no cerró el padrón, el usuario sale con Salir.
                                                 padron.Button1.PerformClick()
                                             End Sub
        ' Un residente elegido antes deja visible Regresar.
        Clic(forma.dgUsuario, 1, 0, contenido:=True)
        AlAbrir(editar)
        Using CerrarMensajes()
            forma.btnBlanca.PerformClick()
        End Using
        Assert.Empty(Mensajes)
        Assert.Null(fallo)
        Assert.Equal({0, 1}, {sinCoincidencias, vencidas})
        ' After Editar the form holds the expired folio and RENUEVA's data, while the card on the
        ' reader, folio 880005, is refused as belonging to another resident.
        Assert.Equal({folio.ToString, id.ToString, "RENUEVATAGPRUEBA"}, {forma.txtTagID.Text, forma.txtUsrID.Text, forma.txtNombre.Text})
        Esperar(Function() forma.lblEstatus.Text.Contains("Tag asociado a otro residente."))

        ' Regresar deja la edición sin residente: el error al leer se muestra y la lectura sigue.
        Assert.True(forma.PictureRegresar.Visible)
        ' A PictureBox has no PerformClick, so the protected Control.OnClick is invoked through
        ' reflection to raise its Click event.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(forma.PictureRegresar, {EventArgs.Empty})
        Esperar(Function() forma.lblEstatus.Text.Contains("Double"))
        AlAbrir(editar)
        forma.btnBlanca.PerformClick()
        ' Placing the padrón's own card now reassigns it instead of creating a new assignment.
        Dim tarjetaPadron As String = Tarjeta(folio, Exento, anterior.Encriptar())
        Esperar(Function() forma.lblEstatus.Text.Contains("Reasignado"))
        Assert.Equal("Tag: " & folio & " Reasignado a Usuario: " & id & " con éxito.", forma.lblEstatus.Text)
        ' Both the database vigencia and the card's block 14 move to the new expiry, while the
        ' other card keeps 2020-05-01 because it was never rewritten.
        Assert.Equal(_vence, CDate(Consulta("select Vigencia from AsiganacionPadron where TagID=" & folio).Rows(0)(0)))
        Assert.Equal(_vence, Vencimiento(tarjetaPadron))
        Assert.Equal(New Date(2020, 5, 1), Vencimiento(otra))
        principal.Close()
    End Sub
End Class
