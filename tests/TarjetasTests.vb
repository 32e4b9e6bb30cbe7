Imports System.Reflection
Imports Padron
Imports EnsambladoTag

''' <summary>
''' Personalización (Personalizacion) e inicialización (frmInicializar, frmEstadistica) de tarjetas
''' sobre el lector sustituto.
''' </summary>
<Collection("Base")>
Public Class TarjetasTests
    ''' <summary>
    ''' TagID is the card UID written in decimal, and the tests look up the PadronNFC row by it.
    ''' </summary>
    Private Const Serie As String = "439041101" ' UID 1A2B3C4D de la tarjeta de fábrica, en decimal
    ''' <summary>
    ''' Expected contents of blocks 8 and 9 plus the first 8 hex characters of block 10, 72 hex
    ''' characters in all; both tests expect the same value after personalization or initialization.
    ''' </summary>
    Private Const Exento As String = "716789546982656565656565656565656577657189506965656565656565656565657485"

    <Fact>
    Public Sub Personaliza_con_folio_automatico_y_conserva_el_folio_al_repetir()
        ' PonerTarjeta returns the path of the card file that the substitute reader uses, and
        ' Bloque reads one block from that file.
        Dim tarjeta As String = PonerTarjeta()
        ' IsNull makes an empty table give 0, so the first folio is 1; otherwise it is one past
        ' the highest folio so far.
        Dim folio As Long = Consulta("select IsNull(Max(Folio),0) as Folio from PadronNFC").Rows(0)(0) + 1
        Dim principal As MDIPrincipal = IniciarSesion()
        Dim forma As Personalizacion = AbrirMenu(Of Personalizacion)(principal.mnuPersonalizacion)
        ' Opening the form opens the port straight away.
        Assert.Equal("Puerto Abierto.", forma.lb_info.Text)
        ' Cerrar y Abrir con puerto y velocidad elegidos reabren el puerto.
        forma.Command2.PerformClick()
        Assert.Equal("Puerto Cerrado", forma.lb_info.Text)
        ' These values are set while the port is closed so that Command1 reopens it with them;
        ' type 98 is checked in the database row below.
        forma.cb_ckh.SelectedIndex = 0
        forma.cb_btl.SelectedItem = "19200"
        forma.cboTipoTag.SelectedValue = 98
        forma.Command1.PerformClick()
        Assert.Equal("Puerto Abierto.", forma.lb_info.Text)
        Assert.False(forma.Command1.Enabled)

        ' Waits for the processed card to show in the list before the database and blocks are
        ' checked.
        Esperar(Function() forma.dtgLista.Rows.Count > 0)
        Dim fila As DataRow = Consulta("select * from PadronNFC where TagID='" & Serie & "'").Rows(0)
        Assert.Equal(folio, CLng(fila("Folio")))
        Assert.Equal(98, fila("TipoTagID"))
        Assert.Equal(folio.ToString, forma.txtFolio.Text)
        ' Blocks 7, 11 and 15 are the trailers of sectors 1 to 3 in the MIFARE Classic layout.
        For Each trailer As Integer In {7, 11, 15}
            Assert.Equal("F3CA6F13C60EFF078069FFFFFFFFFFFF", Bloque(tarjeta, trailer))
        Next
        ' The folio is stored encrypted in the last 12 hex characters of block 13.
        Assert.Equal(folio, New Folio().DesEncriptar(Right(Bloque(tarjeta, 13), 12)))
        Assert.Equal(Exento, Bloque(tarjeta, 8) & Bloque(tarjeta, 9) & Bloque(tarjeta, 10).Substring(0, 8))
        Assert.Equal(New String("0"c, 32), Bloque(tarjeta, 14))

        ' La misma tarjeta antes de 10 segundos se rechaza.
        Esperar(Function() forma.lb_info.Text.Contains("Espere 5 seg. para pasar el mismo Tag."))

        ' En otra sesión de la forma la tarjeta ya personalizada conserva su folio.
        forma.Button1.PerformClick()
        ' Button1 closes the form and disposes it, so the next AbrirMenu gets a new session.
        Assert.True(forma.IsDisposed)
        forma = AbrirMenu(Of Personalizacion)(principal.mnuPersonalizacion)
        ' A new type on an already personalized card updates TipoTagID but keeps the folio;
        ' Assert.Single shows no second row was added.
        forma.cboTipoTag.SelectedValue = 97
        Esperar(Function() forma.lb_info.Text.Contains("Inicializado"))
        Dim filas As DataTable = Consulta("select * from PadronNFC where TagID='" & Serie & "'")
        Assert.Single(filas.Rows)
        Assert.Equal(folio, CLng(filas.Rows(0)("Folio")))
        Assert.Equal(97, filas.Rows(0)("TipoTagID"))
        Assert.Equal(folio, New Folio().DesEncriptar(Right(Bloque(tarjeta, 13), 12)))

        ' Otra tarjeta, con la llave del sistema sólo en el sector 3: cada trailer se escribe con la
        ' llave de su propio sector.
        Dim aMedias As String = PonerTarjeta()
        ' Changing the UID in the file makes the reader see a different card.
        File.WriteAllText(aMedias, File.ReadAllText(aMedias).Replace("MIFARE 1A2B3C4D", "MIFARE 2B3C4D5E"))
        Dim lector As New IBDual
        lector.SolicitaUID()
        ' Sector 3's trailer is written with the default key before personalization, so that
        ' sector is the only one already holding the system trailer.
        Assert.Equal("OK", lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 15, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False))
        ' Un aviso de error quita la tarjeta, para que no se intente otra vez.
        Using CerrarMensajes(AddressOf QuitarTarjeta)
            ' 725372254 is UID 2B3C4D5E in decimal.
            Esperar(Function() Consulta("select * from PadronNFC where TagID='725372254'").Rows.Count > 0)
        End Using
        For Each trailer As Integer In {7, 11, 15}
            Assert.Equal("F3CA6F13C60EFF078069FFFFFFFFFFFF", Bloque(aMedias, trailer))
        Next
        Assert.Equal(New String("0"c, 32), Bloque(aMedias, 4))
        principal.Close()
    End Sub

    <Fact>
    Public Sub Inicializa_a_mano_y_en_automatico_y_muestra_detalles()
        ' Otra tarjeta de fábrica, de UID 5E6F7081, que la personalización no toca.
        Dim tarjeta As String = PonerTarjeta()
        File.WriteAllText(tarjeta, File.ReadAllText(tarjeta).Replace("MIFARE 1A2B3C4D", "MIFARE 5E6F7081"))
        ' This local constant hides the class's Serie; 1584361601 is UID 5E6F7081 in decimal.
        Const Serie As String = "1584361601"
        Dim principal As MDIPrincipal = IniciarSesion()
        Dim forma As frmInicializar = AbrirMenu(Of frmInicializar)(principal.mnuActivacion)
        ' Automatic mode is turned off before the port opens, so the card is only read or written
        ' by the buttons below.
        forma.CheckBox1.Checked = False
        forma.Command1.PerformClick()
        Assert.Equal("Puerto Abierto.", forma.lb_info.Text)

        forma.request_mifare.PerformClick()
        Assert.Equal(Serie, forma.txtNumeroSerie.Text)
        forma.tx_key.Text = "FFFFFFFFFFFF"
        ' Index 7 reads a trailer, and index 5 is the data block written and then read back with
        ' key B.
        forma.cb_kh.SelectedIndex = 7
        forma.read_mifare.PerformClick()
        Assert.Equal("000000000000FF078069FFFFFFFFFFFF", forma.txtLectura.Text)
        forma.cb_kh.SelectedIndex = 5
        forma.txtLectura.Text = "0102030405060708090A0B0C0D0E0F10"
        forma.Write_mifare.PerformClick()
        Assert.Equal("Escritura exitosa.", forma.lb_info.Text)
        forma.op_b.Checked = True
        forma.txtLectura.Text = ""
        forma.read_mifare.PerformClick()
        Assert.Equal("0102030405060708090A0B0C0D0E0F10", forma.txtLectura.Text)
        forma.tx_key.Text = "A0A1A2A3A4A5"
        forma.read_mifare.PerformClick()
        ' A wrong key B makes authentication fail.
        Assert.Equal("Authentication Fail¡", forma.lb_info.Text)
        forma.op_llavea.Checked = True

        ' Modo automático: la tarjeta presentada se inicializa y se registra.
        forma.cboTipoTag.SelectedIndex = 2
        forma.CheckBox1.Checked = True
        Esperar(Function() forma.lb_info.Text.Contains("Inicializado"))
        For Each trailer As Integer In {7, 11, 15}
            Assert.Equal("F3CA6F13C60EFF078069FFFFFFFFFFFF", Bloque(tarjeta, trailer))
        Next
        Assert.Equal(New String("0"c, 32), Bloque(tarjeta, 5))
        Assert.Equal(Exento, Bloque(tarjeta, 8) & Bloque(tarjeta, 9) & Bloque(tarjeta, 10).Substring(0, 8))
        Dim fila As DataRow = Consulta("select * from PadronNFC where TagID='" & Serie & "'").Rows(0)
        Assert.Equal(3, fila("TipoTagID"))
        ' Initialization registers the card without a folio, unlike personalization.
        Assert.True(IsDBNull(fila("Folio")))
        Dim total As Integer = Consulta("select Count(*) from PadronNFC").Rows(0)(0)
        Assert.Equal("Núm. de Tags procesados: " & total, forma.lblEstadistica.Text)
        Assert.True(forma.dtgLista.Rows.Count > 0)

        ' Ver detalles: la lista completa, su cuenta y la exportación.
        Dim detalle As String = ""
        ' Going back one second allows for coarse file timestamps when the export is found later.
        Dim inicio As Date = Now.AddSeconds(-1)
        Dim fallo As Exception = Nothing
        ' The handler runs while frmEstadistica opens inside the Enlace call below. It keeps any
        ' exception so it can be checked afterward, and it closes the form even when the export
        ' fails.
        AlAbrir(Of frmEstadistica)(Sub(estadistica)
                                       detalle = estadistica.lblEstadistica.Text
                                       Try
                                           Enlace(estadistica.LinkLabel1)
                                       Catch ex As Exception
                                           fallo = ex
                                       End Try
                                       estadistica.Close()
                                   End Sub)
        Enlace(forma.LinkLabel1)
        Assert.Null(fallo)
        Assert.Equal("Total Tags Procesados " & total, detalle)
        ' Sin Windows, "C:\LogPadronNFC\" queda en el nombre del archivo, en la carpeta actual.
        Dim archivo As String = Directory.GetFiles(".", "*LogPadronNFC*").Single(Function(a) File.GetLastWriteTime(a) >= inicio)
        Dim lineas As String() = File.ReadAllLines(archivo)
        Assert.Equal("ID" & vbTab & "TagID    " & vbTab & "Tipo" & vbTab & "Fecha", lineas(0))
        ' One line per PadronNFC row plus the header.
        Assert.Equal(total + 1, lineas.Length)
        ' The second tab-separated column is the TagID.
        Assert.Contains(lineas, Function(l) l.Split(vbTab)(1) = Serie)
        Enlace(forma.LinkLabel2)
        principal.Close()
    End Sub

    ''' <summary>
    ''' LinkLabel has no PerformClick, so the protected OnLinkClicked is called through reflection
    ''' with the first link to raise LinkClicked, as a user click does.
    ''' </summary>
    Private Sub Enlace(ByVal enlace As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(enlace, {New LinkLabelLinkClickedEventArgs(enlace.Links(0))})
    End Sub
End Class
