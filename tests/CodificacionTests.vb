Imports System.Globalization
Imports System.Threading
Imports EnsambladoTag
Imports Ensamblado

''' <summary>
''' Los registros de la tarjeta: folio (bloque 13), vigencia (bloque 14) y tipo (bloques 8 a 10).
''' </summary>
Public Class CodificacionTests

    ''' <summary>
    ''' Encriptar must give exactly 12 uppercase hex digits, the width a card reader takes back from
    ''' the 32-digit block.
    ''' </summary>
    <Fact>
    Public Sub Folio_ida_y_vuelta_y_bloque_en_blanco()
        Dim folio As New Folio With {.Folio = 123456789}
        Dim cifrado As String = folio.Encriptar()
        Assert.Matches("^[0-9A-F]{12}$", cifrado)
        ' Personalizacion rellena a 32 con ceros y frmAsignacionTag lee los últimos 12.
        Assert.Equal(123456789L, folio.DesEncriptar(Right(cifrado.PadLeft(32, "0"c), 12)))
        ' A blank block decodes to folio 0 instead of raising an error, so an unwritten card reads
        ' as having no folio.
        Assert.Equal(0L, folio.DesEncriptar("000000000000"))
        ' Only the last digit is changed: a final "0" becomes "1" and any other final digit
        ' becomes "0". The block must then decode to 0, so a damaged block is refused rather than
        ' read as a different folio.
        Assert.Equal(0L, folio.DesEncriptar(cifrado.Substring(0, 11) & If(cifrado.EndsWith("0"), "1", "0")))
    End Sub

    <Fact>
    Public Sub Vigencia_ida_y_vuelta_en_cualquier_cultura_y_bloque_en_blanco()
        Dim vence As New Date(2027, 3, 9, 17, 5, 42)
        Dim vigencia As New Vigencia With {.DiaAlta = 7, .DiasActivacion = 1, .MesAlta = 262, .Fecha = vence, .Hora = "17:05:42"}
        Dim cifrado As String = vigencia.Encriptar()
        ' The prefix "TK" plus 18 hex digits makes 20 characters, the width taken back with
        ' Right(bloque, 20).
        Assert.Matches("^TK[0-9A-F]{18}$", cifrado)
        ' En la tarjeta el par TK queda como 00.
        Dim bloque As String = "000000000000" & "00" & cifrado.Substring(2)
        ' CurrentCulture applies to the whole thread, so it is saved here and restored in Finally;
        ' otherwise later tests on this thread would inherit German or US date rules.
        Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            For Each nombre As String In {"es-MX", "en-US", "de-DE"}
                Thread.CurrentThread.CurrentCulture = New CultureInfo(nombre)
                Dim texto As String = vigencia.DesEncriptar(Right(bloque, 20), "fecha")
                Assert.True(IsDate(texto), texto)
                ' CDate parses with the current culture. The value must still equal the original
                ' date and time under day-month and month-day cultures, so the decoded text reads
                ' the same way under all three.
                Assert.Equal(vence, CDate(texto))
                ' A block of 20 zeros must not decode to text that parses as a date.
                Assert.False(IsDate(vigencia.DesEncriptar(New String("0"c, 20), "fecha")))
            Next
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub Tipo_de_tarjeta_de_los_bloques_8_a_10()
        Dim nfc As New EncriptadoNFC
        ' El registro que Personalizacion escribe para TipoTag 98 y frmInicializar para 3-Exento.
        Dim exento As String = "716789546982656565656565656565656577657189506965656565656565656565657485"
        ' Mid is 1-based, so the 72-digit record splits into characters 1–36 and 37–72. Each half
        ' goes through DecAAscii before DesEncSaldos, which sets P2TpoTaj.
        nfc.DesEncSaldos(nfc.DecAAscii(Mid(exento, 1, 36)), nfc.DecAAscii(Mid(exento, 37, 36)))
        Assert.Equal(98, nfc.P2TpoTaj)
        Dim otro As String = "716989546782656565656565656565656589656589506965656565656565656565657873"
        nfc.DesEncSaldos(nfc.DecAAscii(Mid(otro, 1, 36)), nfc.DecAAscii(Mid(otro, 37, 36)))
        ' A different record must not also give 98, so the test shows the type really comes from
        ' the blocks.
        Assert.NotEqual(98, nfc.P2TpoTaj)
    End Sub
End Class
