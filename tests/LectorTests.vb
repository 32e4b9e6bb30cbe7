Imports Padron

''' <summary>
''' IBDual sobre el lector sustituto: puerto, UID, lectura y escritura de bloques y páginas.
''' </summary>
Public Class LectorTests
    ''' <summary>
    ''' Each test gets a new IBDual, and the constructor closes the port so every test starts with
    ''' it closed.
    ''' </summary>
    Private ReadOnly _lector As New IBDual

    Public Sub New()
        _lector.CierraPto()
    End Sub

    <Fact>
    Public Sub Abre_y_cierra_el_puerto_y_da_el_UID()
        Dim tarjeta As String = PonerTarjeta()
        ' Port 0 is refused, and a UID request fails while no port is open.
        Assert.Equal("Puerto Inválido", _lector.AbrePto(0))
        Assert.Equal("Error en solicitud", _lector.SolicitaUID())
        Assert.Equal("OK", _lector.AbrePto(1))
        ' Responses start with "OK", followed here by the UID from the copied factory card.
        Assert.Equal("OK1A2B3C4D", _lector.SolicitaUID())
        ' Clearing the variable acts as removing the card from the reader.
        QuitarTarjeta()
        Assert.Equal("Error en solicitud", _lector.SolicitaUID())
        Environment.SetEnvironmentVariable("MASTERRD_TARJETA", tarjeta)
        ' The card is back in the reader, but once CierraPto runs the UID request fails again, so
        ' the open port is what matters.
        Assert.Equal("OK", _lector.CierraPto())
        Assert.Equal("Error en solicitud", _lector.SolicitaUID())
    End Sub

    <Fact>
    Public Sub Lee_y_escribe_con_llave_A_o_B_y_rechaza_lo_invalido()
        ' Each test copies the factory card first, so the writes below never change the factory
        ' file.
        Dim tarjeta As String = PonerTarjeta()
        _lector.AbrePto(1)
        _lector.SolicitaUID()
        Dim datos As String = "00112233445566778899AABBCCDDEEFF"
        ' The write uses True as the first argument and the read uses False; both succeed with the
        ' same key.
        Assert.Equal("OK", _lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 5, datos, False))
        Assert.Equal("OK" & datos, _lector.LeeTarjeta(False, "FFFFFFFFFFFF", 5, False))
        ' LecturaTag keeps the last successful read response.
        Assert.Equal("OK" & datos, _lector.LecturaTag)
        ' Bloque reads the card file directly, which confirms the write was stored on the card.
        Assert.Equal(datos, Bloque(tarjeta, 5))
        Assert.Equal("OK000000000000FF078069FFFFFFFFFFFF", _lector.LeeTarjeta(True, "FFFFFFFFFFFF", 7, False))

        ' A wrong key returns an error and clears LecturaTag to an empty string.
        Assert.Equal("Error de autenticacion", _lector.LeeTarjeta(True, "A0A1A2A3A4A5", 5, False))
        Assert.Equal("", _lector.LecturaTag)
        ' Tras una autenticación fallida la tarjeta se vuelve a seleccionar.
        Assert.Equal("Error de autenticacion", _lector.LeeTarjeta(True, "FFFFFFFFFFFF", 5, False))
        ' After a failed authentication even the correct key fails until SolicitaUID selects the
        ' card again. That is why SolicitaUID runs before each of the next checks.
        _lector.SolicitaUID()
        ' The write error spells "autenticación" with an accent and the read error does not, so
        ' callers comparing strings must match each one exactly.
        Assert.Equal("Error de autenticación", _lector.EscribeTarjeta(False, "A0A1A2A3A4A5", 6, datos, False))
        _lector.SolicitaUID()
        ' Keys must be 12 hex characters and block 64 is out of range. Both errors come back the
        ' same for reads and writes.
        Assert.Equal("Error en longitud de llave", _lector.LeeTarjeta(True, "FFFF", 5, False))
        Assert.Equal("Error en longitud de llave", _lector.EscribeTarjeta(True, "FFFF", 5, datos, False))
        Assert.Equal("Error en numero de bloque", _lector.LeeTarjeta(True, "FFFFFFFFFFFF", 64, False))
        Assert.Equal("Error en numero de bloque", _lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 64, datos, False))
        ' Block 0 is refused even though the key and block number are valid.
        Assert.Equal("Error al escribir en tarjeta", _lector.EscribeTarjeta(True, "FFFFFFFFFFFF", 0, datos, False))
    End Sub

    <Fact>
    Public Sub Graba_bloques_8_a_10_paginas_4_y_5_y_paginas_NFC_5_a_9()
        Dim tarjeta As String = PonerTarjeta()
        _lector.AbrePto(1)
        _lector.SolicitaUID()
        Dim registro As String = "716789546982656565656565656565656577657189506965656565656565656565657485"
        Assert.Equal("OK", _lector.GrabaPg8910Saldos(registro, "FFFFFFFFFFFF"))
        ' The 72 digits fill blocks 8 and 9 (32 + 32) and the first 8 digits of block 10.
        Assert.Equal(registro, Bloque(tarjeta, 8) & Bloque(tarjeta, 9) & Bloque(tarjeta, 10).Substring(0, 8))
        Dim entrada As String = "0123456789ABCDEF0123456789ABCDEF0123"
        Assert.Equal("OK", _lector.GrabaPg45Ent(entrada))
        Assert.Equal(entrada.Substring(0, 32), Bloque(tarjeta, 4))
        ' The 36-digit entry fills block 4 with its first 32 digits, and the last 4 start block 5.
        Assert.StartsWith("0123", Bloque(tarjeta, 5))
        ' Beep and Led are only required to run without throwing; their results are not checked.
        _lector.Beep(5)
        _lector.Led(2)

        Dim nfc As String = Path.Combine(Path.GetTempPath(), "nfc-" & Guid.NewGuid().ToString("N") & ".txt")
        ' The header line is not 32 characters long, so Bloque skips it and block 0 is the first
        ' line of zeros.
        File.WriteAllLines(nfc, {"NFC 04A1B2C3D4E5F6"}.Concat(Enumerable.Repeat(New String("0"c, 32), 16)))
        Environment.SetEnvironmentVariable("MASTERRD_TARJETA", nfc)
        Assert.Equal("OK04A1B2C3D4E5F6", _lector.SolicitaUIDNFC())
        ' The 36 digits are split into 8 digits per page: pages 5–8 take 32 digits and page 9 gets
        ' the last 4. Each page is zero-padded to 32 digits in the file.
        Assert.Equal("OK", _lector.GrabaPg56789NFC("ABCDEF0123456789ABCDEF0123456789ABCD"))
        Assert.Equal("ABCDEF01".PadRight(32, "0"c), Bloque(nfc, 5))
        Assert.Equal("ABCD".PadRight(32, "0"c), Bloque(nfc, 9))
        ' With the last argument True, LeeTarjeta reads the NFC page and returns its stored 32
        ' digits.
        Assert.Equal("OK" & "ABCD".PadRight(32, "0"c), _lector.LeeTarjeta(True, "FFFFFFFFFFFF", 9, True))
    End Sub
End Class
