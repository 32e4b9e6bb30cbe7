' Drives a serial-port contactless card reader to initialize tags and record them in a tag list
' database. After the port is opened, the EscuchaTags timer polls for a tag and publishes its UID
' in txtNumeroSerie and _hayPresenciaTag. When CheckBox1 is on, Timer1_Tick uses those to move
' sectors 1–3 from the factory key to _llaveControles, clear the data blocks, write the per-type
' block through ReaderPE4Sup, and then store the tag through Guardar. The remaining buttons and
' helpers do single request, read and write steps with the key and block picked on screen.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO
Imports Negocio
Imports Ensamblado
Imports System.Xml
Imports System.Globalization

Friend Class frmInicializar

    'mensajes
    Private _excepcion As Exception
    ''' <summary>
    ''' Data-layer object created in frmInicializar_Load; Guardar, ExisteEnPadron and LinkLabel1 all
    ''' share it and its ObjetoDataSet.
    ''' </summary>
    Private _objetoDatos As ConexionDatos
    Private _mensaje As String, _consulta As String = ""
    Private _dataSet As DataSet
    Private _fila As DataRow()

    'claves
    Private _llaveFabrica As String = "FFFFFFFFFFFF"
    ''' <summary>
    ''' Key A written into every trailer this form sets, and the first Cb_KeyActual entry. It must
    ''' stay 12 hex digits and equal the first 12 digits of the trailer literal in Timer1_Tick.
    ''' </summary>
    Private _llaveControles As String = "F3CA6F13C60E"
    Private _llaveSector As Char = "A"c

    'bloques en donde se graban los valores de las tarjetas
    Private _arrayBloques As ArrayList

    Private _lecturaTarjeta As String
    Private _lecturaBloqueLlaveEVDARIA As String

    ''' <summary>
    ''' Set by EscuchaTags_Tick when a tag's UID has been read, and cleared at the start of every
    ''' poll. Timer1_Tick does nothing while it is False and clears it after a successful
    ''' initialization, so each tag needs a fresh detection.
    ''' </summary>
    Private _hayPresenciaTag As Boolean = False

    ''' <summary>
    ''' Time and serial of the last initialized tag, used by Timer1_Tick to refuse the same serial
    ''' again within 10 seconds. The initial value lies far enough in the past that the first tag is
    ''' never throttled.
    ''' </summary>
    Private _ultimaPasa As DateTime = "2001-01-01 00:00:00"
    Private _ultimoNumeroTagPasada As String = String.Empty

    ''' <summary>
    ''' Filled only by CargarConexion with the last non-blank connection text found in Conexion.xml.
    ''' </summary>
    Private _cadenaConexion As String = String.Empty
    ''' <summary>
    ''' Block content chosen from the tag type in Timer1_Tick and handed to GrabaPg8910Saldos.
    ''' </summary>
    Private _bloqueEncriptado As String = String.Empty
    Dim mCods As New Encriptar
    ''' <summary>
    ''' Reader object used for every card operation in Timer1_Tick; the other handlers call the rf_
    ''' functions directly.
    ''' </summary>
    Dim ReaderPE4Sup As New IBDual
    Dim ReaderPE4SupActivo As Boolean
    Dim ReaderPE4Inf As New IBDual
    Dim ReaderPE4InfActivo As Boolean
    Dim PE4OperRealizada As Boolean
    Dim PE4SupEInfActivos As Boolean = False
    Dim PtoPE4Sup As Short
    Dim PtoPE4Inf As Short

    ''' <summary>
    ''' WM_SYSCOMMAND with &amp;HF012 is the usual Win32 way to start a window move from code, so
    ''' the mouse drags the form as if it had a title bar.
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const MOUSE_MOVE As Integer = &HF012

    <DllImport("user32.DLL", EntryPoint:="ReleaseCapture")>
    Private Shared Sub ReleaseCapture()
    End Sub
    <DllImport("user32.DLL", EntryPoint:="SendMessage")>
    Private Shared Sub SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
    End Sub
    ''' <summary>
    ''' Releases the mouse capture first so that the system move command can take over the drag;
    ''' called from the MouseDown handlers of the form and grpConfig.
    ''' </summary>
    Private Sub moverForm()
        ReleaseCapture()
        SendMessage(Me.Handle, WM_SYSCOMMAND, MOUSE_MOVE, 0)
    End Sub

    '******************************
    ' Para inizar singleone
    '*******************************
    Private Shared _instancia As frmInicializar
    Private Shared _usuario As String

    ''' <summary>
    ''' Lazily creates the single form. Only the first call's usuario is kept; later calls return
    ''' the same instance and ignore the argument until FormClosing resets _instancia.
    ''' </summary>
    Public Shared Function Instancia(ByVal usuario As String) As frmInicializar
        If _instancia Is Nothing Then
            _instancia = New frmInicializar
            _usuario = usuario
        End If
        Return _instancia
    End Function
    ''' <summary>
    ''' Copies the chosen key into tx_key, which read, write and ObtenerFolio use as the
    ''' 12-hex-digit key.
    ''' </summary>
    Private Sub Cb_Key_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cb_KeyActual.SelectedIndexChanged
        lb_info.Text = ""

        tx_key.Text = Cb_KeyActual.Text
    End Sub
    ''' <summary>
    ''' Opens the reader port and, on success, starts both EscuchaTags (detection) and Timer1
    ''' (initialization). Timer1 stays idle until CheckBox1 is checked and a tag is present.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim port_no, baud, ret As Integer
        lb_info.Text = ""
        ' Ports are numbered from 1, so index 0 maps to port 1 and port_no is 0 only when nothing
        ' is selected (-1).
        port_no = cb_ckh.SelectedIndex + 1
        If port_no = 0 Then
            lb_info.Text = "Selecciona un núm. de puerto."
            Exit Sub
        End If
        ' Val gives 0 for blank or non-numeric text, e.g. "9600" gives 9600 but "" gives 0, which
        ' is rejected here.
        baud = Val(cb_btl.Text)
        If baud = 0 Then
            lb_info.Text = "Selecciona una velocidad de puerto."
            Exit Sub
        End If
        ret = rf_init_com(port_no, baud)
        ' The rf_ functions return 0 on success; any non-zero value counts as True and means
        ' failure.
        If ret Then
            lb_info.Text = "Falla al abrir el puerto."
        Else
            lb_info.Text = "Puerto Abierto."

            Command1.Enabled = False
            Command2.Enabled = True
            Command1.BackColor = Color.Green
            cb_ckh.Enabled = False
            EscuchaTags.Start()
            Timer1.Start()
        End If
    End Sub
    ''' <summary>
    ''' Closes the port and resets the buttons. Clearing _hayPresenciaTag makes Timer1_Tick exit at
    ''' its first check until a tag is detected again.
    ''' </summary>
    Private Sub Cerrar()
        Dim ret As Integer
        lb_info.Text = ""
        ret = rf_ClosePort()
        If ret Then
            lb_info.Text = "Falla Cierre Puerto"
        Else
            lb_info.Text = "Puerto Cerrado"

            Command1.Enabled = True
            Command2.Enabled = False
            Command1.BackColor = Color.Gray
            cb_ckh.Enabled = True
            EscuchaTags.Stop()
            _hayPresenciaTag = False
        End If
    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Cerrar()
    End Sub
    ''' <summary>
    ''' Reports failure by returning the exception instead of throwing it; Nothing means the file
    ''' was read.
    ''' </summary>
    Private Function CargarConexion() As Exception
        Dim rutaXml As String = Environment.CurrentDirectory & "\Conexion.xml"
        Try
            If Not System.IO.File.Exists(path:=rutaXml) Then _
                            Throw New Exception("No existe el archivo: " & rutaXml)
            Dim xmConfig As New XmlDocument
            xmConfig.Load(rutaXml)
            ' "/Plazas" selects only the root element, and its first child's inner text is taken
            ' as the connection string. A blank value leaves _cadenaConexion as it was.
            Dim listNode As XmlNodeList = xmConfig.SelectNodes("/Plazas")
            Dim conexion As String = String.Empty
            For Each node As XmlNode In listNode
                Dim cadena As String = node.ChildNodes(0).InnerText
                conexion = cadena
                If conexion.Trim.Length > 0 Then _cadenaConexion = conexion
            Next
            Return Nothing
        Catch ex As Exception
            Return ex
        End Try
    End Function
    ''' <summary>
    ''' Manual read of the block picked in cb_kh with the key in tx_key. The key is parsed two hex
    ''' digits per byte, e.g. "A1B2C3D4E5F6" gives atq(0)=&amp;HA1 through atq(5)=&amp;HF6.
    ''' </summary>
    Private Sub read_mifare_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles read_mifare.Click
        Dim kh_i, ret As Integer
        Dim llave_sector, rs1 As Byte
        Dim cadena As String
        Dim atq(200) As Byte
        Dim snr(200) As Byte
        lb_info.Text = ""
        cadena = Trim(tx_key.Text)
        If Len(cadena) <> 12 Then
            lb_info.Text = "Wrong Key Length!"
            tx_key.Focus()
            Return
        End If
        For i = 0 To 5
            atq(i) = Val("&H" & Mid(cadena, i * 2 + 1, 2))
        Next
        kh_i = cb_kh.SelectedIndex
        If kh_i = -1 Then
            lb_info.Text = "Select Block Please!"
            Exit Sub
        End If
        ' &H60 and &H61 are the key A and key B authentication codes; if neither option is checked
        ' llave_sector stays 0.
        If op_llavea.Checked Then llave_sector = &H60
        If op_b.Checked Then llave_sector = &H61

        Dim bnumber As Byte
        bnumber = CByte(kh_i)

        ret = rf_M1_authentication2(0, llave_sector, bnumber, atq(0))
        If ret Then lb_info.Text = "Authentication Fail¡" : Exit Sub
        ret = rf_M1_read(0, bnumber, snr(0), rs1)
        If ret Then lb_info.Text = "Read Card Fail!" : Exit Sub

        cadena = ""
        ' rs1 is the byte count returned by the reader. Each byte becomes two hex digits padded
        ' with "0", e.g. 5 becomes "05".
        For i = 0 To rs1 - 1
            cadena = cadena & Microsoft.VisualBasic.Right("00" & Hex(snr(i)), 2)
        Next
        txtLectura.Text = cadena
        lb_info.Text = "Lectura con éxito."
        Return
    End Sub
    ''' <summary>
    ''' Same steps as read_mifare_Click, but it returns the block as hex. Validation and reader
    ''' failures return "", and an unexpected exception returns its message in place of data.
    ''' </summary>
    Public Function ObtenerFolio() As String
        Try
            Dim kh_i, ret As Integer
            Dim llave_sector, rs1 As Byte
            Dim cadena As String
            Dim atq(200) As Byte
            Dim snr(200) As Byte
            lb_info.Text = ""
            cadena = Trim(tx_key.Text)
            If Len(cadena) <> 12 Then
                lb_info.Text = "Wrong Key Length!"
                tx_key.Focus()
                Return ""
            End If
            For i = 0 To 5
                atq(i) = Val("&H" & Mid(cadena, i * 2 + 1, 2))
            Next
            kh_i = cb_kh.SelectedIndex
            If kh_i = -1 Then
                lb_info.Text = "Select Block Please!"
                Return ""
            End If
            If op_llavea.Checked Then llave_sector = &H60
            If op_b.Checked Then llave_sector = &H61

            Dim bnumber As Byte
            bnumber = CByte(kh_i)

            ret = rf_M1_authentication2(0, llave_sector, bnumber, atq(0))
            If ret Then
                lb_info.Text = "Authentication Fail¡"
                Return ""
            End If
            ret = rf_M1_read(0, bnumber, snr(0), rs1)
            If ret Then
                lb_info.Text = "Read Card Fail!"
                Return ""
            End If

            cadena = ""
            For i = 0 To rs1 - 1
                cadena = cadena & Microsoft.VisualBasic.Right("00" & Hex(snr(i)), 2)
            Next
            Return cadena
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Expects an even-length hex string and converts each pair to a byte, e.g. "0AFF" gives
    ''' {&amp;H0A, &amp;HFF}. With Option Strict off, "/" is floating division, which is exact here
    ''' because the length and i are even.
    ''' </summary>
    Public Shared Function StringToByteArray(ByVal hex As String) As Byte()
        Dim NumberChars As Integer = hex.Length
        Dim bytes As Byte() = New Byte(NumberChars / 2 - 1) {}

        For i As Integer = 0 To NumberChars - 1 Step 2
            bytes(i / 2) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next

        Return bytes
    End Function
    ''' <summary>
    ''' Writes the character code of each character as decimal text, e.g. "AB" gives "6566".
    ''' </summary>
    Public Function AsciiADec(ByVal cadena As String) As String
        Dim resultado As String = ""
        Dim lentAscii As Short = CShort(Len(cadena))

        For i = 1 To lentAscii
            ' PadLeft(2) only pads codes below 10; codes of 100 or more produce three digits.
            resultado &= Asc(Mid$(cadena, i, 1)).ToString.PadLeft(2, "0")
        Next

        Return resultado
    End Function
    ''' <summary>
    ''' Reads the text back two digits at a time, e.g. "6566" gives "AB". It assumes every code has
    ''' exactly two digits, so only codes 10–99 round-trip with AsciiADec.
    ''' </summary>
    Public Function DecAAscii(ByVal cadena As String) As String
        Dim resultado As String = ""
        Dim lenCadena As Short = CShort(Len(cadena))

        For i As Short = 1 To lenCadena Step 2
            ' The two-digit substring is converted to an Integer implicitly before Chr.
            resultado &= Chr((Mid(cadena, i, 2)))
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Runs request, anticollision and select for a manual test. The outcome is shown in lb_info by
    ''' IniciarRequest, and the returned exception is not used.
    ''' </summary>
    Private Sub request_mifare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles request_mifare.Click
        Dim ex As System.Exception
        ex = IniciarRequest()
        If Not ex Is Nothing Then
        End If
    End Sub
    ''' <summary>
    ''' Manual write of one 16-byte block. It uses the key from tx_key, the block from cb_kh, and
    ''' the data typed in txtLectura.
    ''' </summary>
    Private Sub Write_mifare_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Write_mifare.Click
        Dim kh_i, ret As Integer
        Dim llave_sector As Byte
        Dim cadena As String
        Dim atq(200) As Byte
        Dim snr(200) As Byte

        cadena = Trim(tx_key.Text)
        If Len(cadena) <> 12 Then
            lb_info.Text = "Wrong Key Length!"
            tx_key.Focus()
            Return

        End If
        For i = 0 To 5
            atq(i) = Val("&H" & Mid$(cadena, i * 2 + 1, 2))
        Next
        kh_i = cb_kh.SelectedIndex
        If kh_i = -1 Then
            lb_info.Text = "Select Block Please!"
            Exit Sub
        End If
        If op_llavea.Checked Then llave_sector = &H60
        If op_b.Checked Then llave_sector = &H61

        cadena = Trim(txtLectura.Text)
        ' A block holds 16 bytes, so exactly 32 hex digits are required, e.g. 32 "0" characters
        ' clear the block.
        If Len(cadena) <> 32 Then
            lb_info.Text = "Longitud no valida tiene : " & cadena.Length() & " debe ser: " & 32
            txtLectura.Focus()
            Exit Sub
        End If

        For i = 0 To 15
            snr(i) = Val("&H" & Mid$(cadena, i * 2 + 1, 2))
        Next

        Dim bnumber As Byte = CByte(kh_i)
        ret = rf_M1_authentication2(0, llave_sector, bnumber, atq(0))

        If ret Then
            lb_info.Text = "Falla autenticación."
            Exit Sub
        End If
        ret = rf_M1_write(0, bnumber, snr(0))

        If ret Then
            lb_info.Text = "Falla Escritura."
            Exit Sub
        End If
        ' The beep and light give feedback after a write and are not checked.
        ret = rf_beep(0, 5)
        ret = rf_light(0, 2)
        lb_info.Text = "Escritura exitosa."
        Return
    End Sub
    ''' <summary>
    ''' While Timer1 runs, Frame1 and grpOperacionTag are disabled, so manual operations cannot
    ''' interleave with the automatic initialization.
    ''' </summary>
    Private Sub IniciarTimer(ByVal iniciar As Boolean)
        If iniciar Then
            Timer1.Start()
            Frame1.Enabled = False
            grpOperacionTag.Enabled = False
        Else
            Timer1.Stop()
            Frame1.Enabled = True
            grpOperacionTag.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Automatic initialization, running each tick only when a tag is present and CheckBox1 is on.
    ''' Every reader call returns text starting with "OK" on success. Any failure appends
    ''' ReaderPE4Sup.Estatus to lb_info and stops until the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        If Not _hayPresenciaTag Then Exit Sub
        If Not CheckBox1.Checked Then Exit Sub

        ' Whole seconds since the last success. The same serial is refused while this is below 10;
        ' a different serial passes immediately.
        Dim diferenciaSegundos As Integer = DateDiff(DateInterval.Second, _ultimaPasa, Now)
        If diferenciaSegundos < 10 And _ultimoNumeroTagPasada = txtNumeroSerie.Text Then
            lb_info.Text &= Space(2) & "Espere 5 seg. para pasar el mismo Tag." & vbCrLf
            Return
        End If

        ' Estatus is cleared so that any message shown afterwards comes from this tick's calls.
        ReaderPE4Sup.Estatus = String.Empty
        If Mid(ReaderPE4Sup.SolicitaUID, 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            Exit Sub
        End If
        Dim LlaveParaLeer As String
        ' Block 4 is the first block of sector 1. It is tried with the factory key and then with
        ' _llaveControles, and the key that worked is remembered for that sector. Blocks 8 and 12
        ' repeat this for sectors 2 and 3. Five beeps signal a sector that neither key opens.
        If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 4, False), 1, 2) <> "OK" Then
            ' A failed authentication leaves the card unselected, so the UID is requested again
            ' before the second key is tried.
            ReaderPE4Sup.SolicitaUID()
            If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveControles, 4, False), 1, 2) <> "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            Else
                LlaveParaLeer = _llaveControles
            End If
        Else
            LlaveParaLeer = _llaveFabrica
        End If

        Dim LlaveParaLeer2 As String
        If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 8, False), 1, 2) <> "OK" Then
            ReaderPE4Sup.SolicitaUID()
            If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveControles, 8, False), 1, 2) <> "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            Else
                LlaveParaLeer2 = _llaveControles
            End If
        Else
            LlaveParaLeer2 = _llaveFabrica
        End If

        Dim LlaveParaLeer3 As String
        If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 12, False), 1, 2) <> "OK" Then
            ReaderPE4Sup.SolicitaUID()
            If Mid(ReaderPE4Sup.LeeTarjeta(True, _llaveControles, 12, False), 1, 2) <> "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            Else
                LlaveParaLeer3 = _llaveControles
            End If
        Else
            LlaveParaLeer3 = _llaveFabrica
        End If

        ' Only sectors still opened by the factory key get a new trailer (blocks 7, 11, 15), which
        ' puts _llaveControles in as key A. Later writes in this tick authenticate with
        ' _llaveControles and depend on these trailer writes, whose results are not checked.
        If LlaveParaLeer = _llaveFabrica Then
            ReaderPE4Sup.EscribeTarjeta(True, LlaveParaLeer, 7, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If
        If LlaveParaLeer2 = _llaveFabrica Then
            ReaderPE4Sup.EscribeTarjeta(True, LlaveParaLeer2, 11, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If
        If LlaveParaLeer3 = _llaveFabrica Then
            ReaderPE4Sup.EscribeTarjeta(True, LlaveParaLeer3, 15, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If

        ' The tag type is the text before the first "-" in cboTipoTag, e.g. "3-…" gives "3". The
        ' string is compared with the Integer cases by implicit conversion. If the text has no
        ' "-", Substring throws.
        Dim TipoTag As String = cboTipoTag.Text.Substring(0, cboTipoTag.Text.IndexOf("-"))
        Select Case TipoTag
            Case 1
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
            Case 2
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
            Case 3
                _bloqueEncriptado = "716789546982656565656565656565656577657189506965656565656565656565657485"
            Case Else
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
        End Select

        ' The ElseIf chain runs the writes in order: zeros to 4, 5, 6, then GrabaPg8910Saldos,
        ' then zeros to 12, 13, 14. Each condition is evaluated only if all earlier writes
        ' returned "OK", so the first failure stops the rest.
        If Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 4, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 5, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 6, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.GrabaPg8910Saldos(_bloqueEncriptado, _llaveControles), 1, 2) <> "OK" Then
            ' This step exits without updating lb_info or showing a message box.
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 12, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 13, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        ElseIf Mid(ReaderPE4Sup.EscribeTarjeta(True, _llaveControles, 14, "0".PadLeft(32, "0"), False), 1, 2) <> "OK" Then
            lb_info.Text &= Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub

        Else
            ' Success path: two beeps separated by 100 ms. The time and serial are recorded for
            ' the 10-second check before the tag is saved.
            ReaderPE4Sup.Beep(10)
            System.Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(10)
            _ultimaPasa = Now
            _ultimoNumeroTagPasada = txtNumeroSerie.Text

            ' TipoTag text and the caseta's SelectedValue are converted to the Integer parameters
            ' of Guardar.
            Guardar(txtNumeroSerie.Text.Trim, TipoTag, cboCaseta.SelectedValue)
            lb_info.Text &= Space(2) & "Tag: " & txtNumeroSerie.Text & " Inicializado." & vbCrLf
            ' Forces EscuchaTags to detect the tag again before another pass can run.
            _hayPresenciaTag = False
        End If
    End Sub
    ''' <summary>
    ''' Checking the box starts Timer1 and locks the manual controls; unchecking stops it and
    ''' unlocks them. EscuchaTags_Tick also does nothing while it is unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        IniciarTimer(CheckBox1.Checked)
    End Sub
    ''' <summary>
    ''' Returns True when any trailer in _arrayBloques (15, 11, 7) can be read with _llaveControles.
    ''' A failed request also returns True and ends the loop.
    ''' </summary>
    Private Function EstaInicializada() As Boolean
        Dim inicializada As Boolean = False
        Try

            ' A fresh request precedes each trailer read because a failed authentication on the
            ' previous block leaves the card unselected.
            For Each kg As Short In _arrayBloques
                Dim e2 As Exception = IniciarRequest()
                If Not e2 Is Nothing Then
                    inicializada = True
                    Exit For
                End If

                Dim modoInicializar As String = String.Empty
                Dim e As Exception = IniciarLectura(_llaveControles, kg, modoInicializar)
                If e Is Nothing Then
                    inicializada = True
                    Exit For
                End If
            Next
            Return inicializada
        Catch ex As Exception
            Return inicializada
        End Try

    End Function
    ''' <summary>
    ''' Looks up the tag serial in PadronNFC. Single quotes are doubled before concatenation, e.g.
    ''' 12'3 becomes 12''3. Any exception, and any DataSet that EsFuenteDatosValido rejects, gives
    ''' False.
    ''' </summary>
    Private Function ExisteEnPadron(ByVal numeroTarjeta As String) As Boolean
        Dim Existe As Boolean = False
        Try
            _consulta = "Select * From PadronNFC where TagID='" & numeroTarjeta.Replace("'", "''") & "'"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If _objetoDatos.EsFuenteDatosValido(fuente:=_dataSet) Then Existe = True
        Catch ex As Exception
            Return Existe
        End Try
        Return Existe
    End Function
    ''' <summary>
    ''' Records an initialized tag and refreshes the grid and the counter. Errors from GuardarSerie
    ''' are appended to lb_info, while errors from CargarListaPorSerie end the method silently.
    ''' </summary>
    Private Sub Guardar(ByVal numeroTag As String, ByVal tipoTag As Integer, ByVal casetaID As Integer)
        Try
            ' EstanVaciasLosCampos returns True when the serial field is not empty, so the method
            ' goes on only when a serial exists.
            If Not EstanVaciasLosCampos() Then Exit Sub

            ' Both branches make the same GuardarSerie call. They differ only in the last argument
            ' to CargarListaPorSerie: casetaID <> 0 for a serial already in the list, False for a
            ' new one.
            If ExisteEnPadron(numeroTarjeta:=numeroTag.Trim) Then
                _excepcion = _objetoDatos.GuardarSerie("1", txtNumeroSerie.Text, tipoTag, "PadronNFC", casetaID)

                If Not _excepcion Is Nothing Then
                    lb_info.Text &= _excepcion.Message & vbCrLf
                    Exit Sub
                End If

                _excepcion = _objetoDatos.CargarListaPorSerie(txtNumeroSerie.Text, tablaNombre:="PadronNFCDetalle", casetaID <> 0)
                If Not _excepcion Is Nothing Then
                    Exit Sub
                End If

            Else
                _excepcion = _objetoDatos.GuardarSerie("1", txtNumeroSerie.Text, tipoTag, "PadronNFC", casetaID)
                If Not _excepcion Is Nothing Then
                    lb_info.Text &= _excepcion.Message & vbCrLf
                    Exit Sub
                End If

                _excepcion = _objetoDatos.CargarListaPorSerie(txtNumeroSerie.Text, tablaNombre:="PadronNFCDetalle", False)
                If Not _excepcion Is Nothing Then
                    Exit Sub
                End If

            End If

            ' The grid shows the first table that CargarListaPorSerie left in ObjetoDataSet.
            dtgLista.DataSource = _objetoDatos.ObjetoDataSet.Tables(0)
            dtgLista.Refresh()

            ' Clearing the serial resets the field that Timer1_Tick compares against
            ' _ultimoNumeroTagPasada; EscuchaTags fills it again on the next detection.
            txtNumeroSerie.Text = String.Empty

            lblEstadistica.Text = "Núm. de Tags procesados: " & _objetoDatos.ContabilizarTags()

        Catch ex As Exception
            lb_info.Text &= " Falla al guardar en la lista de tags, Causa: " & ex.Message
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Authenticates and reads one block. The result is hex in lecturaTag and txtLectura, and any
    ''' failure is returned as an exception rather than thrown. Callers decide which key and block
    ''' to use; the key A/B choice comes from the option buttons.
    ''' </summary>
    Private Function IniciarLectura(ByVal llave As String, ByVal bloque As Integer, ByRef lecturaTag As String) As Exception
        Dim ret As Integer
        Dim llave_sector, rs1 As Byte
        Dim atq(200) As Byte
        Dim snr(200) As Byte
        lb_info.Text = ""
        Try
            If Len(llave) <> 12 Then
                lb_info.Text = "Wrong Key Length!"
                tx_key.Focus()
                Throw New Exception(lb_info.Text)
            End If
            ' Same key parsing as the manual handlers: six bytes from twelve hex digits.
            For i = 0 To 5
                atq(i) = Val("&H" & Mid(llave, i * 2 + 1, 2))
            Next
            If bloque = -1 Then
                lb_info.Text = "Select Block Please!"
                Throw New Exception(lb_info.Text)
            End If
            If op_llavea.Checked Then llave_sector = &H60
            If op_b.Checked Then llave_sector = &H61

            Dim bnumber As Byte = CByte(bloque)

            ret = rf_M1_authentication2(0, llave_sector, bnumber, atq(0))

            If ret Then
                lb_info.Text = "Falla en la Autenticación."
                Throw New Exception(lb_info.Text)
            End If
            ret = rf_M1_read(0, bnumber, snr(0), rs1)
            If ret Then
                lb_info.Text = "Falla en la Lectura."
                Throw New Exception(lb_info.Text)
            End If

            ' The key parameter is reused as the buffer for the hex text read from the block.
            llave = ""
            For i = 0 To rs1 - 1
                llave = llave & Microsoft.VisualBasic.Right("00" & Hex(snr(i)), 2)

            Next
            txtLectura.Text = llave
            lecturaTag = llave

            ' Anything other than 32 hex digits (16 bytes) is treated as a failed read.
            If Not lecturaTag.Trim.Length = 32 Then Throw New Exception("Longitud final no valido")
            lb_info.Text = "Lectura con éxito."
            Return Nothing
        Catch ex As Exception
            Return ex
        End Try

    End Function

    ''' <summary>
    ''' Runs request, anticollision and select on the card. It writes the UID to txtNumeroSerie as a
    ''' decimal number and clears txtLectura first.
    ''' </summary>
    Private Function IniciarRequest() As Exception
        Dim ret As Integer
        Dim tipoTarjeta As Short
        Dim SNrBytes(200) As Byte
        txtLectura.Text = ""
        Dim longitudSerie As Byte

        Try
            ret = rf_request(0, &H52, tipoTarjeta)
            If ret Then
                lb_info.Text = "Request Fail!"
                Throw New Exception(lb_info.Text)
            End If
            ret = rf_anticoll(0, 4, SNrBytes(0), longitudSerie)
            If ret Then
                lb_info.Text = "Anticollision Fail!"
                Throw New Exception(lb_info.Text)
            End If
            Dim SNrRead As String = ""
            ' With a UID of zero bytes the string is empty and Long.Parse throws, and that
            ' exception is returned like the other failures.
            Dim length As Integer = longitudSerie - 1
            For i = 0 To length
                SNrRead = SNrRead & Microsoft.VisualBasic.Right("00" & Hex(SNrBytes(i)), 2)
            Next
            ' The UID hex is shown in decimal, e.g. "0A1B2C3D" becomes 169552957.
            txtNumeroSerie.Text = Long.Parse(SNrRead, NumberStyles.HexNumber)
            ret = rf_select(0, SNrBytes(0), 4, longitudSerie)
            If ret Then
                lb_info.Text = "Select card fail!"
                Throw New Exception(lb_info.Text)
            End If

            lb_info.Text = "Select card succeed!"

            Return Nothing

        Catch ex As Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' Authenticates with llave and writes cadenaLlave, which must be 32 hex digits, into the
    ''' block. Failures are returned as an exception; ret is an Object, so the comparisons with 0
    ''' convert it.
    ''' </summary>
    Private Function IniciarEscritura(ByVal llave As String, ByVal bloque As Integer, ByVal cadenaLlave As String) As Exception
        Dim ret As Object
        Dim llave_sector As Byte
        Dim atq(200) As Byte
        Dim nsr(200) As Byte

        llave = llave.Trim

        Try

            If Len(llave) <> 12 Then
                lb_info.Text = "La longitud del número de serie no es válido."
                tx_key.Focus()
                Throw New Exception(lb_info.Text)
            End If
            For i = 0 To 5
                atq(i) = Val("&H" & Mid(llave, i * 2 + 1, 2))
            Next
            If bloque = -1 Then
                lb_info.Text = "Favor de seleccioanr un bloque."
                Throw New Exception(lb_info.Text)
            End If
            If op_llavea.Checked Then llave_sector = &H60
            If op_b.Checked Then llave_sector = &H61

            ' From here, llave holds the data to write, not the key, which has already been parsed
            ' into atq.
            llave = Trim(cadenaLlave.Trim)
            If Len(llave) <> 32 Then
                lb_info.Text = "Longitud no válida."
                txtLectura.Focus()
                Throw New Exception(lb_info.Text)
            End If

            For i = 0 To 15
                nsr(i) = Val("&H" & Mid(llave, i * 2 + 1, 2))
            Next

            Dim bnumber As Byte = CByte(bloque)

            ret = rf_M1_authentication2(0, llave_sector, bnumber, atq(0))
            If ret <> 0 Then
                lb_info.Text = "Error en la autenticación."
                Throw New Exception(lb_info.Text)
            End If

            ret = rf_M1_write(0, bnumber, nsr(0))
            If ret <> 0 Then
                lb_info.Text = "Error en la Escritura."
                Throw New Exception(lb_info.Text)
            End If

            lb_info.Text = "Escritura con éxito."
            Return Nothing

        Catch ex As Exception
            Return ex
        End Try

    End Function
    ''' <summary>
    ''' Returns True when txtNumeroSerie has text. A blank serial shows a warning and returns False.
    ''' </summary>
    Private Function EstanVaciasLosCampos() As Boolean
        Dim bandera As Boolean = False
        Dim numeroSerie As String = txtNumeroSerie.Text

        If Not numeroSerie.Trim.Length > 0 Then

            MessageBox.Show("El número de serie debe ser mayor a 0.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Else
            bandera = True
        End If

        Return bandera
    End Function
    ''' <summary>
    ''' Returns "ok" when the block is readable with _llaveControles, and sets modoInicializacion to
    ''' that key. Otherwise it reads the block with the factory key and writes back _llaveControles
    ''' in front of the data. Any failure returns the error message, or "Falla" on an unexpected
    ''' exception.
    ''' </summary>
    Private Function EscribirBloque(ByVal bloque As Integer, ByRef modoInicializacion As String) As String

        Dim ex As Exception = Nothing
        Try
            Dim msgError As String = String.Empty
            ex = IniciarRequest()
            If Not ex Is Nothing Then
                msgError = ex.Message
                Return msgError
            End If

            Dim lecturaLlave As String = String.Empty
            ' A read failure is only recorded here; the factory-key attempt below depends on it.
            ex = IniciarLectura(_llaveControles, bloque, lecturaTag:=lecturaLlave)
            If Not ex Is Nothing Then msgError = ex.Message

            If msgError.Trim.Length > 0 Then
                ex = IniciarRequest()

                If Not ex Is Nothing Then
                    msgError = ex.Message
                    Return msgError
                End If

                ex = IniciarLectura(_llaveFabrica, bloque, lecturaTag:=lecturaLlave)
                If Not ex Is Nothing Then
                    msgError = ex.Message
                    Return msgError
                End If
            ElseIf msgError.Trim.Length = 0 And lecturaLlave.Trim.Length = 32 Then
                ' IniciarLectura only succeeds with 32 digits, so this branch means the block
                ' already opens with _llaveControles.
                modoInicializacion = _llaveControles
                Return "ok"

            End If

            'parte vardera de la lectura para validar que sólo se vaya a dejar la parte frontal con los controels
            Dim indice As Integer = lecturaLlave.IndexOf("F")
            ' Everything before the first "F" is replaced by _llaveControles. For example,
            ' "000000000000FF078069FFFFFFFFFFFF" has its first F at index 12, leaving 20 digits,
            ' and 12 + 20 = 32.
            If indice < 0 Then Return "Caracter no encontrado"

            ' Any other index gives a length other than 32, which IniciarEscritura rejects with
            ' its length message.
            Dim llavedeControles As String = _llaveControles & lecturaLlave.Substring(indice, lecturaLlave.Length - indice)

            ex = IniciarEscritura(_llaveFabrica, bloque, llavedeControles)
            If Not ex Is Nothing Then
                msgError = ex.Message
                Return msgError
            End If
            modoInicializacion = _llaveControles
            Return "ok"
        Catch ex2 As Exception
            Return "Falla"
        End Try


    End Function
    Private Sub lblEstadistica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEstadistica.Click

    End Sub
    ''' <summary>
    ''' Loads the caseta catalog, fills the block, port, speed, tag-type and key lists, and stops
    ''' both timers until a port is opened.
    ''' </summary>
    Private Sub frmInicializar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _objetoDatos = New ConexionDatos(True, 1)
        _consulta = "select * from Autopista order by Caseta asc"
        _dataSet = New DataSet
        _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
        If Not _objetoDatos.EsFuenteDatosValido(fuente:=_dataSet) Then
            MessageBox.Show("No existe catálogo de casetas.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Returning here skips all setup below, so cb_kh, Cb_KeyActual and _arrayBloques stay
            ' unfilled.
            Exit Sub
        Else
            cboCaseta.DataSource = _dataSet.Tables(0)
            cboCaseta.ValueMember = "CasetaID"
            cboCaseta.DisplayMember = "Caseta"
            cboCaseta.SelectedIndex = 0
        End If

        lblEstadistica.Text = String.Empty
        ' Offers blocks 0–63, the 64 blocks of a 1K card.
        For i As Short = 0 To 63 Step 1
            cb_kh.Items.Insert(i, CStr(i))
        Next i
        cb_kh.SelectedIndex = 0
        cb_ckh.SelectedIndex = 0
        cb_btl.SelectedIndex = 1

        ' These are the trailer blocks of sectors 3, 2 and 1, in the order EstaInicializada checks
        ' them.
        _arrayBloques = New ArrayList
        _arrayBloques.Add(15)
        _arrayBloques.Add(11)
        _arrayBloques.Add(7)

        Cb_KeyActual.Items.Clear()

        ' The first key entry is _llaveControles, so selecting index 0 copies it into tx_key
        ' through Cb_Key_SelectedIndexChanged.
        Cb_KeyActual.Items.Add(_llaveControles)
        Cb_KeyActual.Items.Add(_llaveFabrica)
        Cb_KeyActual.SelectedIndex = 0
        cboTipoTag.SelectedIndex = 0

        ' The timers only start from Command1_Click once the port is open.
        Timer1.Stop()
        EscuchaTags.Stop()

    End Sub
    Private Sub grpConfig_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpConfig.Enter

    End Sub
    ''' <summary>
    ''' Reads the block with llave and then overwrites it with 32 zeros using the same key. Returns
    ''' "ok", an error message, or "Falla".
    ''' </summary>
    Private Function Inicializar(ByVal bloque As Integer, ByVal llave As String) As String
        Dim ex As Exception = Nothing
        Dim cadena As String = "00000000000000000000000000000000"
        Try

            Dim msgError As String = String.Empty
            ' A request failure is only recorded; the read still runs, and its result decides
            ' whether to continue.
            ex = IniciarRequest()
            If Not ex Is Nothing Then
                msgError = ex.Message
            End If

            Dim lecturaLlave As String = String.Empty
            ex = IniciarLectura(llave, bloque, lecturaTag:=lecturaLlave)
            If Not ex Is Nothing Then
                msgError = ex.Message
                Return msgError
            End If

            ex = IniciarEscritura(llave, bloque, cadena)
            If Not ex Is Nothing Then
                msgError = ex.Message
                Return msgError
            End If

            Return "ok"

        Catch ex2 As Exception
            Return "Falla"
        End Try

    End Function

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        Me.Close()

    End Sub

    ''' <summary>
    ''' Polls for a tag on each tick while CheckBox1 is checked. It tries the ISO 15693 inventory
    ''' first, then the request and anticollision path. Only the latter sets _hayPresenciaTag and
    ''' txtNumeroSerie.
    ''' </summary>
    Private Sub EscuchaTags_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EscuchaTags.Tick

        If Not CheckBox1.Checked Then Exit Sub
        Dim length As Object = Nothing
        Dim ret As Integer
        Dim tipoTarjeta As Short
        Dim atq(200) As Byte
        Dim snr(200) As Byte
        Dim longitudSerie As Byte
        Dim serieMifare As String = ""
        Dim numeroSerie As String = ""

        ' Presence is reset on every poll, so Timer1_Tick only acts on a tag seen by the latest
        ' poll.
        _hayPresenciaTag = False
        ' If setting the reader type fails, the port is taken to be closed.
        ret = rf_init_type(0, &H31)

        If ret Then
            lb_info.Text = "Falta abrir un Puerto Serial"

        Else
            ' length comes back through an Object variable and is converted for the loop bound.
            ret = ISO15693_Inventory(0, snr(0), length)
            If ret = 0 Then
                'length es el tamaño de datos
                For i As Integer = 0 To length - 1
                    numeroSerie = numeroSerie & Microsoft.VisualBasic.Right("00" & Hex(snr(i)), 2)
                Next

                If length = 9 Then

                End If

                ' For an ISO 15693 tag the reader only beeps and lights. Presence stays False, so
                ' Timer1_Tick does not initialize it.
                ret = rf_beep(0, 5)
                ret = rf_light(0, 1)
                lb_info.Text = "Tarjeta Tagit"

            Else
                ' Switches the reader mode before the request; a failed request or anticollision
                ' just means no card is in range yet.
                ret = rf_init_type(0, &H41)
                If ret Then
                    lb_info.Text = "Set Reader Mode Fail¡"
                    Exit Sub
                End If
                ret = rf_request(0, &H52, tipoTarjeta)

                If ret Then
                    lb_info.Text = "Buscando Tarjeta..."
                    Exit Sub
                End If
                ret = rf_anticoll(0, 4, atq(0), longitudSerie)
                If ret Then
                    lb_info.Text = "Buscando Tarjeta..."
                    Exit Sub
                End If

                'Numero de Serie del Tag
                Dim length1 As Integer = longitudSerie - 1
                serieMifare = ""
                For i = 0 To length1
                    serieMifare = serieMifare & Microsoft.VisualBasic.Right("00" & Hex(atq(i)), 2)
                Next
                ' Same decimal conversion as IniciarRequest, e.g. UID "0A1B2C3D" is shown as
                ' 169552957.
                txtNumeroSerie.Text = Long.Parse(serieMifare, NumberStyles.HexNumber)
                _hayPresenciaTag = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the list for the current serial into ObjetoDataSet and opens frmEstadistica only when
    ''' the first table has rows. An error result ends the method silently.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Try

            _excepcion = _objetoDatos.CargarListaPorSerie(txtNumeroSerie.Text, "Lista", True)
            If Not _excepcion Is Nothing Then
                Exit Sub
            End If


            If _objetoDatos.ObjetoDataSet.Tables.Count > 0 Then
                If _objetoDatos.ObjetoDataSet.Tables(0).Rows.Count > 0 Then
                    Dim form As New frmEstadistica(_objetoDatos.ObjetoDataSet.Tables(0))
                    form.ShowDialog()
                End If
            End If

        Catch ex As Exception
            ' On an exception, the data connection is closed instead of showing a message.
            _objetoDatos.CerrarDatos()
        End Try
    End Sub

    ''' <summary>
    ''' Clearing _instancia makes the next Instancia call build a new form, and Cerrar releases the
    ''' serial port.
    ''' </summary>
    Private Sub frmInicializar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _instancia = Nothing
        Cerrar()
    End Sub

    ''' <summary>
    ''' The left button starts a window drag on the form and on grpConfig.
    ''' </summary>
    Private Sub frmInicializar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then moverForm()
    End Sub

    Private Sub grpConfig_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grpConfig.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then moverForm()
    End Sub

End Class
