' Drives a card reader through the rf_ routines: it opens or closes a serial port, fetches a
' card's UID, and reads or writes 16-byte blocks as hex text. Each call returns "OK" on success,
' or "OK" followed by hex digits for reads. On failure most methods also store their error text in
' Estatus. The Graba methods split one string across consecutive blocks by calling EscribeTarjeta.
' They signal progress with Led(3) at the start, Led(1) on failure, and Led(2) plus two beeps on
' success.
Imports Ensamblado

Public Class IBDual

    Private _estatus As String
    ''' <summary>
    ''' Holds the last error text. A successful call never clears it, so callers should test the
    ''' "OK" prefix of the return value instead.
    ''' </summary>
    Public Property Estatus() As String
        Get
            Return _estatus
        End Get
        Set(ByVal value As String)
            _estatus = value
        End Set
    End Property

    Private _lecturaTag As String
    ''' <summary>
    ''' Set to "" at the start of each LeeTarjeta call, so after a failed read it stays empty rather
    ''' than keeping the previous block.
    ''' </summary>
    Public Property LecturaTag() As String
        Get
            Return _lecturaTag
        End Get
        Set(ByVal value As String)
            _lecturaTag = value
        End Set
    End Property

    'CIERRA EL PUERTO
    Public Function CierraPto() As String
        Dim rc As Integer
        ' Any nonzero return code counts as True and is reported as "Error".
        rc = rf_ClosePort() : If rc Then Return "Error"
        Return "OK"
    End Function
    'ABRE EL PUERTO
    Public Function AbrePto(ByVal Pto As Short) As String
        Dim rc As Integer
        Dim Baudios As Integer
        Baudios = 19200
        If Pto = 0 Then
            Return "Puerto Inválido"
        End If
        ' The speed is fixed at 19200 baud; port 0 is refused before the port is touched.
        rc = rf_init_com(Pto, Baudios)
        If rc Then
            Return "Error"
        End If
        Return "OK"
    End Function

    'SOLICITA EL CODIGO UID DISPONIBLE
    Public Function SolicitaUID() As String
        Dim rc As Integer
        Dim TagType As Short
        Dim Tarjeta As Byte()
        ReDim Tarjeta(200)
        ' The calls run in the order request, anticollision, select, and each failure stops the
        ' sequence.
        rc = rf_request(0, &H52S, TagType) : If rc <> 0 Then _estatus = "Error en solicitud" : Return _estatus
        Dim serialNumberLength As Byte
        rc = rf_anticoll(0, 4, Tarjeta(0), serialNumberLength) : If rc <> 0 Then _estatus = "Error por varias tarjetas" : Return _estatus
        Dim Resp As String = ""
        ' Each byte becomes two uppercase hex digits, so byte 10 gives "A", then "00A", then "0A".
        ' rc is reused here as the loop counter.
        For rc = 0 To serialNumberLength - 1
            Resp = Resp & Microsoft.VisualBasic.Right("00" & Hex(Tarjeta(rc)), 2)
        Next
        rc = rf_select(0, Tarjeta(0), 4, serialNumberLength) : If rc <> 0 Then _estatus = "Error en transaccion" : Return _estatus
        Return "OK" & Resp
    End Function

    'LEE UNA TARJETA
    Public Function LeeTarjeta(ByVal LlaveA As Boolean, ByVal Llave As String, ByVal Bloque As Integer, ByVal EsNFC As Boolean) As String
        Dim i As Integer
        Dim ll As Byte()
        ReDim ll(200)
        Dim rcd As Byte()
        ReDim rcd(200)
        Dim resp As String = ""
        Dim bloqueLongitud As Byte
        _lecturaTag = ""
        Dim authMode As Byte
        ' The key must be 12 hex characters, which become 6 bytes; "FFFFFFFFFFFF" gives six bytes
        ' of 255. The key is checked even when EsNFC skips authentication.
        If Len(Trim(Llave)) <> 12 Then _estatus = "Error en longitud de llave" : Return _estatus
        For i = 0 To 5
            ll(i) = CByte(Val("&H" & Mid(Trim(Llave), (i * 2) + 1, 2)))
        Next
        ' Reading allows blocks 0–63 whatever the card type, unlike EscribeTarjeta.
        If Bloque < 0 Or Bloque > 63 Then _estatus = "Error en numero de bloque" : Return _estatus
        If LlaveA Then authMode = &H60 'KEY A
        If Not LlaveA Then authMode = &H61 'KEY B
        Dim block As Byte = CByte(Bloque)
        If Not EsNFC Then
            i = rf_M1_authentication2(0, authMode, block, ll(0)) : If i <> 0 Then _estatus = "Error de autenticacion" : Return _estatus
        End If
        ' bloqueLongitud comes from the reader, and the reply holds that many bytes as hex.
        i = rf_M1_read(0, block, rcd(0), bloqueLongitud) : If i <> 0 Then _estatus = "Error en lectura de tarjeta" : Return _estatus
        For i = 0 To bloqueLongitud - 1
            resp = resp & Microsoft.VisualBasic.Right("00" & Hex(rcd(i)), 2)
        Next
        _lecturaTag = "OK" & resp
        Return "OK" & resp
    End Function

    'ESCRIBE UNA TARJETA
    Public Function EscribeTarjeta(ByVal LlaveA As Boolean, ByVal Llave As String, ByVal Bloque As Integer, ByVal Datos As String,
                                   ByVal EsNFC As Boolean) As String

        Dim i As Integer
        Dim ll As Byte()
        ReDim ll(200)
        Dim rcd As Byte()
        ReDim rcd(200)

        ' For NFC the key is neither checked nor parsed, which is why callers can pass "".
        If Not EsNFC Then
            If Len(Llave) <> 12 Then _estatus = "Error en longitud de llave" : Return _estatus
            For i = 0 To 5
                ll(i) = CByte(Val("&H" & Mid(Llave, (i * 2) + 1, 2)))
            Next
        End If

        Dim authMode As Byte
        Dim MaxBloque As Short
        ' NFC writes are limited to blocks 0–15, other cards to blocks 0–63.
        MaxBloque = CShort(IIf(EsNFC, 15, 63))

        If Bloque < 0 Or Bloque > MaxBloque Then _estatus = "Error en numero de bloque" : Return _estatus
        ' Only the first 32 characters of Datos are converted, as 16 bytes. If Datos is shorter,
        ' Mid yields "" or a single digit, so the missing bytes come out as 0 or one nibble.
        For i = 0 To 15
            rcd(i) = CByte(Val("&H" & Mid(Datos, (i * 2) + 1, 2)))
        Next

        Dim block As Byte = CByte(Bloque)
        If Not EsNFC Then
            If LlaveA Then authMode = &H60 'KEY A
            If Not LlaveA Then authMode = &H61 'KEY B
            i = rf_M1_authentication2(0, authMode, block, ll(0)) : If i <> 0 Then _estatus = "Error de autenticación" : Return _estatus
        End If

        i = rf_M1_write(0, block, rcd(0)) : If i <> 0 Then _estatus = "Error al escribir en tarjeta" : Return _estatus
        Return "OK"
    End Function

    Public Sub Beep(ByVal Duracion As Short)
        Dim rc As Short
        ' The return code is discarded. CByte throws OverflowException if Duracion is outside
        ' 0–255.
        rc = rf_beep(0, CByte(Duracion))
    End Sub
    Public Sub Led(ByVal Color As Short)
        Dim rc As Short
        ' Same as Beep: the code is ignored and Color must fit in a byte.
        rc = rf_light(0, CByte(Color))
    End Sub


    Public Function SolicitaUIDNFC() As String
        Dim rc As Integer
        Dim TagType As Short
        Dim Tarjeta As Byte()
        ReDim Tarjeta(200)
        rc = rf_request(0, &H52S, TagType) : If rc <> 0 Then _estatus = "Error en solicitud" : Return _estatus
        Dim serialNumberLength As Byte

        ' Unlike SolicitaUID, there is no separate anticollision step; rf_ul_select fills both the
        ' UID bytes and its length.
        rc = rf_ul_select(0, Tarjeta(0), serialNumberLength) : If rc <> 0 Then _estatus = "Error en transaccion" : Return _estatus
        Dim Resp As String = ""
        For rc = 0 To serialNumberLength - 1
            Resp = Resp & Microsoft.VisualBasic.Right("00" & Hex(Tarjeta(rc)), 2)
        Next
        Return "OK" & Resp
    End Function

    Public Function GrabaPg56789NFC(ByVal Cadena As String) As String

        Dim Guarda As String = ""
        Led(3)

        ' Blocks 5–8 each take 8 characters of Cadena and block 9 takes 4. Each piece is padded
        ' with "0" to 32 hex characters, so "1234ABCD" is written as 4 data bytes followed by 12
        ' zero bytes. Blocks written before a failure are left as they are.
        Guarda = EscribeTarjeta(True, "", 5, Mid(Cadena, 1, 8).PadRight(32, "0"c), True)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        Guarda = EscribeTarjeta(True, "", 6, Mid(Cadena, 9, 8).PadRight(32, "0"c), True)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        Guarda = EscribeTarjeta(True, "", 7, Mid(Cadena, 17, 8).PadRight(32, "0"c), True)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        Guarda = EscribeTarjeta(True, "", 8, Mid(Cadena, 25, 8).PadRight(32, "0"c), True)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        Guarda = EscribeTarjeta(True, "", 9, Mid(Cadena, 33, 4).PadRight(32, "0"c), True)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If


        Beep(30)
        Beep(20)
        Led(2)
        Return "OK"
    End Function

#Region "DESFIRE"


    Public Function GrabaPg45Ent(ByVal Cadena As String) As String

        Dim Guarda As String = ""
        Dim Relleno As String = ""
        Dim i As Short
        Led(3)

        ' 9 * Rnd() + 48 rounds to 48–57, giving a random digit "0"–"9".
        For i = 1 To 28
            Relleno = Relleno & Chr(CInt(9 * Rnd() + 48))
        Next

        ' Both blocks are authenticated with key A "FFFFFFFFFFFF". Block 4 takes characters 1–32
        ' of Cadena.
        Guarda = EscribeTarjeta(True, "FFFFFFFFFFFF", 4, Mid(Cadena, 1, 32), False)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        ' Block 5 receives characters 33–68 plus the random digits. EscribeTarjeta uses only the
        ' first 32 characters, so the digits fill in only where Cadena is shorter than 64
        ' characters.
        Guarda = EscribeTarjeta(True, "FFFFFFFFFFFF", 5, Mid(Cadena, 33, 36) + Relleno, False)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            Return "Error de Lectura/Escritura"
        End If

        Beep(30)
        Beep(20)
        Led(2)
        Return "OK"
    End Function

#End Region

#Region "DESFIRE ES"


    ''' <summary>
    ''' Writes 72 characters of Cadena to blocks 8, 9 and 10 using the caller's key A. Unlike the
    ''' other Graba methods, it also stores the failure text in Estatus.
    ''' </summary>
    Public Function GrabaPg8910Saldos(ByVal Cadena As String, ByVal llave As String) As String

        Dim Guarda As String = ""
        Dim Relleno As String = ""
        Dim i As Short
        Led(3)

        For i = 1 To 24
            Relleno = Relleno & Chr(CInt(9 * Rnd() + 48))
        Next

        Guarda = EscribeTarjeta(True, llave, 8, Mid(Cadena, 1, 32), False)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            _estatus = "Error de Lectura/Escritura bloque 2"
            Return _estatus
        End If


        Guarda = EscribeTarjeta(True, llave, 9, Mid(Cadena, 33, 32), False)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            _estatus = "Error de Lectura/Escritura bloque 2"
            Return _estatus
        End If

        ' Block 10 gets characters 65–72 followed by 24 random digits, making exactly 32
        ' characters.
        Guarda = EscribeTarjeta(True, llave, 10, Mid(Cadena, 65, 8) & Relleno, False)
        If Mid(Guarda, 1, 2) <> "OK" Then
            Led(1)
            _estatus = "Error de Lectura/Escritura bloque 2"
            Return _estatus
        End If


        Beep(30)
        Beep(20)
        Led(2)
        Return "OK"
    End Function
#End Region
End Class
