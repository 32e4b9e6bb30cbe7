' Windows form that initializes contactless tags and registers them in the PadronNFC table. On
' load, CargaInicial fills the reader, tag-type and caseta combos, opens the serial port described
' by the active NFC row of dispositivo, and starts two timers. EscuchaTags polls the reader, puts
' the card serial into txtNumeroSerie and raises _hayPresenciaTag. Timer1 acts on that flag
' through ReaderPE4Sup: it probes each sector with the factory key and then _llaveTKZ, rewrites
' trailers still on the factory key, and writes the folio and zeroed blocks. Guardar then inserts
' or updates the PadronNFC row. The timers, the folio logic and Guardar share _consecutivo,
' _objetoDatos and the text boxes.
Imports System.Runtime.InteropServices
Imports EnsambladoTag
Imports Negocio
Public Class Personalizacion

    ''' <summary>
    ''' Folio number for the current pass. It is reset to 0 by ObtenerFolio and by Timer1_Tick, then
    ''' set from a decrypted stored folio or from the table maximum plus one, and finally handed to
    ''' Guardar as the folio.
    ''' </summary>
    Private _consecutivo As Long = 0
    Dim _folio As Folio

    Dim _vigencia As Vigencia

    Dim _excepcion As System.Exception
    ''' <summary>
    ''' Each catalog loader replaces this connection, and so does CargaInicial. The instance created
    ''' last in CargaInicial is the one later used by ExisteEnPadron, Guardar and ObtenerFolio.
    ''' </summary>
    Dim _objetoDatos As ConexionDatos
    Private _mensaje As String

    ''' <summary>
    ''' _consulta and _dataSet are shared scratch space. Every query method overwrites them, so
    ''' neither holds a meaningful value from one call to the next.
    ''' </summary>
    Private _consulta As String = ""
    Private _dataSet As DataSet
    Private _fila As DataRow()
    ''' <summary>
    ''' Both keys are 12 hex characters, which is six bytes. That is the length IniciarLectura and
    ''' IniciarEscritura require. Timer1_Tick always tries the factory key first and _llaveTKZ
    ''' second.
    ''' </summary>
    Private _llaveFabrica As String = "FFFFFFFFFFFF"
    Private _llaveTKZ As String = "F3CA6F13C60E"
    Private _llaveSector As Char = "A"
    ''' <summary>
    ''' Stays Nothing until CargaInicial gets past the caseta catalog. It then holds blocks 15, 11
    ''' and 7 in that order.
    ''' </summary>
    Private _arrayBloques As ArrayList
    Private _lecturaTarjeta As String
    Private _lecturaBloqueLlaveCEM As String
    ''' <summary>
    ''' EscuchaTags_Tick recomputes this flag on every tick and sets it True only on the ISO14443A
    ''' path. Timer1_Tick works only while it is True and clears it after a complete pass. Cerrar
    ''' also clears it.
    ''' </summary>
    Private _hayPresenciaTag As Boolean = False
    ''' <summary>
    ''' Starts far in the past, so the first card is never held back by the repeat check in
    ''' Timer1_Tick.
    ''' </summary>
    Private _ultimaPasa As Date = "2001-01-01 00:00:00"
    Private _ultimoNumeroTagPasada As String = String.Empty
    ''' <summary>
    ''' Chosen per tag type in Timer1_Tick and passed to GrabaPg8910Saldos.
    ''' </summary>
    Private _bloqueEncriptado As String = String.Empty
    ''' <summary>
    ''' Every card operation in Timer1_Tick goes through this object. Each result is judged only by
    ''' whether its first two characters are "OK".
    ''' </summary>
    Dim ReaderPE4Sup As New IBDual
    ''' <summary>
    ''' Sending WM_SYSCOMMAND with this wParam right after ReleaseCapture makes Windows start moving
    ''' the window. This lets the form be dragged from its surface or from the group boxes wired to
    ''' moverForm.
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const MOUSE_MOVE As Integer = &HF012
    Declare Sub ReleaseCapture Lib "user32.DLL" ()
    Declare Sub SendMessage Lib "user32.DLL" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)

#Region "Singleton"
    ''' <summary>
    ''' Holds the single open form. FormClosing sets it back to Nothing, so the next call to
    ''' Instancia builds a fresh form.
    ''' </summary>
    Shared _instancia As Personalizacion
    Shared _usuarioID As Integer
#End Region

#Region "Eventos Form"
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Abrir()
    End Sub

    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        Cerrar()
    End Sub

    Private Sub moverForm()
        ReleaseCapture()
        SendMessage(Me.Handle, WM_SYSCOMMAND, MOUSE_MOVE, 0)
    End Sub

    ''' <summary>
    ''' The first call builds the form with ID 1 and then overwrites the shared _usuarioID with
    ''' usuario. Because usuario is converted to Integer, it must hold numeric text. Later calls
    ''' return the existing form and ignore usuario.
    ''' </summary>
    Public Shared Function Instancia(ByVal usuario As String) As Personalizacion
        If _instancia Is Nothing Then
            _instancia = New Personalizacion(1)
            _usuarioID = usuario
        End If

        Return _instancia
    End Function
#End Region

#Region "Metodos"

    Private Sub Abrir()
        Dim k As Integer
        Dim tagval As Integer
        lb_info.Text = ""
        ' With nothing selected, SelectedIndex is -1, so k becomes 0. For an Integer, 0 equals
        ' Nothing, which triggers the message.
        k = cb_ckh.SelectedIndex + 1   'obtengo el numero de puerto
        If (k = Nothing) Then
            lb_info.Text = "Selecciona un núm. de puerto."
            Exit Sub
        End If

        Dim btl As Integer
        ' Val gives 0 for empty or non-numeric text, and the check below catches that as Nothing.
        btl = Val(cb_btl.Text)
        If (btl = Nothing) Then
            lb_info.Text = "Selecciona una velocidad de puerto."
            Exit Sub
        End If
        ' The reader library signals success with a return of 0. Only then are the buttons toggled
        ' and both polling timers started.
        tagval = rf_init_com(k, btl)

        If tagval <> 0 Then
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
    ''' Closes the reader port and stops EscuchaTags. Timer1 keeps ticking but does nothing, because
    ''' _hayPresenciaTag is cleared here and no longer raised.
    ''' </summary>
    Private Sub Cerrar()
        lb_info.Text = ""
        Dim tagval As Integer
        tagval = rf_ClosePort

        If tagval <> 0 Then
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

    Private Sub IniciarTimer(iniciar As Boolean)
        If iniciar Then
            Timer1.Start()
        Else
            Timer1.Stop()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sets the shared _usuarioID. This is the value Guardar writes as UsuarioID unless Instancia
    ''' overwrites it afterwards.
    ''' </summary>
    Sub New(usuarioID As Integer)
        InitializeComponent()
        _usuarioID = usuarioID
    End Sub

    ''' <summary>
    ''' Tries blocks 15, 11 and 7 in order and stops at the first success. Returns True when a block
    ''' reads with _llaveTKZ, and also when the card request fails. If _arrayBloques has not been
    ''' filled by CargaInicial, the loop throws and False is returned.
    ''' </summary>
    Private Function EstaInicializada() As Boolean
        Dim estaInicializada1y2 As Boolean = False
        Try
            For Each bloque As Int16 In _arrayBloques

                'Buscar tarjeta
                Dim excepcion As System.Exception
                excepcion = IniciarRequest()
                If excepcion IsNot Nothing Then
                    estaInicializada1y2 = True
                    Exit For
                End If

                'Lectura del serial
                Dim lecturaTag As String
                lecturaTag = String.Empty

                'Validación de tag inicializado
                Dim excepcionT As System.Exception
                excepcionT = IniciarLectura(_llaveTKZ, bloque, lecturaTag)
                If excepcionT Is Nothing Then
                    estaInicializada1y2 = True
                    Exit For
                End If
            Next

            Return estaInicializada1y2

        Catch ex As Exception
            Return estaInicializada1y2
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the folio query gives a data set that EsFuenteDatosValido accepts. Any
    ''' exception yields False. Timer1_Tick passes a Long here, which is converted to text.
    ''' </summary>
    Private Function ExisteEnPadron(numeroTarjeta As String) As Boolean
        Dim existeEntagsHistorial As Boolean = False
        Try

            ' Single quotes in the folio are doubled, so the value stays inside the SQL string
            ' literal.
            _consulta = "Select * From PadronNFC where Folio='" + Replace(numeroTarjeta, "'", "''") + "'"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)

            If _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                existeEntagsHistorial = True
            End If

        Catch ex As Exception
            Return existeEntagsHistorial
        End Try
        Return existeEntagsHistorial
    End Function

    ''' <summary>
    ''' Writes one PadronNFC row and then shows the rows reloaded for that folio in dtgLista. Errors
    ''' from Actualizar are appended to lb_info and stop the method. A failed reload stops it
    ''' silently, before the grid and text boxes change.
    ''' </summary>
    Private Sub Guardar(ByVal folio As String, numeroTag As String, tipoTag As Integer, casetaID As String, folioManual As Byte, usuarioID As Integer)
        Try
            ' EstanVaciasLosCampos returns True when the serial box has text, so saving goes ahead
            ' only when a serial number is present.
            If Not EstanVaciasLosCampos() Then
                Exit Sub
            End If

            'Registro
            _excepcion = Nothing
            If ExisteEnPadron(folio.Trim()) Then
                ' An existing folio gets only its TipoTagID and UsuarioID changed. TagID, CasetaID
                ' and FolioManual keep the values from the first insert.
                _consulta = "Update PadronNFC Set TipoTagID=" & tipoTag & ", UsuarioID=" & usuarioID & " where Folio='" & Replace(folio, "'", "''") & "'"
                _excepcion = _objetoDatos.Actualizar(_consulta)
                If _excepcion IsNot Nothing Then
                    lb_info.Text += _excepcion.Message & vbCrLf
                    Exit Sub
                End If
                ' Reloads the rows for this folio into _objetoDatos.ObjetoDataSet, which the grid
                ' binds to below.
                _excepcion = _objetoDatos.CargarListaPorSerie(folio, "PadronNFC", False)
                If _excepcion IsNot Nothing Then
                    Exit Sub
                End If
            Else
                _consulta = "INSERT INTO PadronNFC (Folio,TagID,TipoTagID,CasetaID,FolioManual,UsuarioID) VALUES ('" & Replace(folio, "'", "''") & "','" & Replace(numeroTag, "'", "''") & "'," & tipoTag & ",'" & Replace(casetaID, "'", "''") & "'," & folioManual & "," & usuarioID & ")"
                _excepcion = _objetoDatos.Actualizar(_consulta)
                If _excepcion IsNot Nothing Then
                    lb_info.Text += _excepcion.Message & vbCrLf
                    Exit Sub
                End If
                _excepcion = _objetoDatos.CargarListaPorSerie(folio, "PadronNFC", False)
                If _excepcion IsNot Nothing Then
                    Exit Sub
                End If
            End If

            ' Clears the serial and read boxes and leaves the saved folio on screen.
            ' EstanVaciasLosCampos then blocks another save until a new serial is read.
            dtgLista.DataSource = _objetoDatos.ObjetoDataSet.Tables(0)
            dtgLista.Refresh()

            txtNumeroSerie.Text = String.Empty
            txtLectura.Text = String.Empty
            txtFolio.Text = folio

        Catch ex As Exception
            lb_info.Text += " Falla al guardar en la lista de tags, Causa: " & ex.Message
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Authenticates one block with the given key, reads it and returns its hex text through
    ''' lecturaTag. The result is Nothing on success, or the exception describing the failed step.
    ''' lecturaTag is set before the length check, so on that failure it still holds the text that
    ''' was read.
    ''' </summary>
    Private Function IniciarLectura(llave As String, bloque As Integer, ByRef lecturaTag As String) As System.Exception
        Dim tagval As Integer
        Dim i As Integer
        Dim longKey As Byte
        longKey = 6
        Dim bytes1(200) As Byte
        Dim bytes(200) As Byte
        lb_info.Text = ""

        Dim str_lentag As Integer
        Try
            'Validar longitud
            str_lentag = Len(llave)
            If Not str_lentag = 12 Then
                lb_info.Text = "Wrong Key Length!"
                Throw New Exception(lb_info.Text)
            End If
            'Convertir cadena en bytes
            i = 0

            ' Each pair of hex characters becomes one key byte. For example, "1A2B3C4D5E6F" gives
            ' 26, 43, 60, 77, 94 and 111.
            Do While (i <= (longKey - 1))
                bytes(i) = Val("&H" & Mid(llave, (i * 2) + 1, 2))
                i = i + 1
            Loop

            'Verificar que el bloque
            If (bloque = -1) Then
                lb_info.Text = "Select Block Please!"
                Throw New Exception(lb_info.Text)
            End If

            'Autenticar usando la llave del tag o de fabrica
            Dim longctl As Byte
            ' 0x60 is the MIFARE Classic command for authenticating with key A.
            longctl = &H60
            Dim blok As Byte
            blok = bloque
            tagval = rf_M1_authentication2(0, longctl, blok, bytes(0))
            If tagval <> 0 Then
                lb_info.Text = "Falla en la Autenticación."
                Throw New Exception(lb_info.Text)
            End If

            'Registro realizado, leer de la tarjeta
            Dim longitudLectura As Byte
            tagval = rf_M1_read(0, blok, bytes1(0), longitudLectura)
            If tagval <> 0 Then
                lb_info.Text = "Falla en la Lectura."

                Throw New Exception(lb_info.Text)
            End If
            llave = ""
            ' Each byte becomes exactly two uppercase hex characters, because "00" is prefixed and
            ' the last two are kept. For example, byte 10 becomes "0A".
            For i = 0 To longitudLectura - 1
                llave = llave + Strings.Right("00" & Hex(bytes1(i)), 2)
            Next i

            txtLectura.Text = llave
            lecturaTag = llave

            ' A 16-byte block yields 32 characters. Any other length is treated as a failed read.
            If lecturaTag.Trim().Length <> 32 Then
                Throw New System.Exception("Longitud final no valido")
            End If
            lb_info.Text = "Lectura con éxito."
            Return Nothing
        Catch ex As System.Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' Loads the Lector catalog into cboLector. Selecting index 0 needs at least one row, and any
    ''' exception is shown in a message box.
    ''' </summary>
    Private Sub ObtenerCatalogoLectores()
        Try
            _objetoDatos = New ConexionDatos(True, 1)
            _consulta = "select * from Lector order by 2 asc"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)

            If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("No existe catálogo Lector.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            cboLector.DataSource = _dataSet.Tables(0)
            cboLector.ValueMember = "LectorID"
            cboLector.DisplayMember = "Descripcion"
            cboLector.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ObtenerCatalogoTag()
        Try
            _objetoDatos = New ConexionDatos(True, 1)
            _consulta = "select * from TipoTag order by 2 asc"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)

            If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("No existe catálogo Lector.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            cboTipoTag.DataSource = _dataSet.Tables(0)
            cboTipoTag.ValueMember = "TipoTagID"
            cboTipoTag.DisplayMember = "Descripcion"
            ' Index 2 needs at least three TipoTag rows. With fewer, the exception is caught and
            ' shown.
            cboTipoTag.SelectedIndex = 2
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' AbrirPuerto relies on the _objetoDatos created by the catalog loads before it. If the caseta
    ''' catalog is empty, the method exits before _arrayBloques is filled.
    ''' </summary>
    Private Sub CargaInicial()
        _folio = New Folio
        _vigencia = New Vigencia

        ObtenerCatalogoLectores()

        ObtenerCatalogoTag()

        AbrirPuerto()

        _objetoDatos = New ConexionDatos(True, 1)
        _consulta = "select * from Autopista order by Caseta asc"
        _dataSet = New DataSet
        _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)

        If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
            MessageBox.Show("No existe catálogo de casetas.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        cboDestino.DataSource = _dataSet.Tables(0)
        cboDestino.ValueMember = "CasetaID"
        cboDestino.DisplayMember = "Caseta"
        cboDestino.SelectedIndex = 0

        ' The order of these entries sets the block order EstaInicializada probes.
        _arrayBloques = New ArrayList
        _arrayBloques.Add(15)
        _arrayBloques.Add(11)
        _arrayBloques.Add(7)
        ' This line is outside any Try, so a TipoTag catalog with fewer than three rows makes the
        ' Load handler throw at this point.
        cboTipoTag.SelectedIndex = 2

    End Sub

    ''' <summary>
    ''' Opens the port from the first active NFC row of dispositivo. SerialSuperior is preferred,
    ''' SerialInferior is the fallback, and Velocidad gives the speed. Example: SerialSuperior 0 and
    ''' SerialInferior 3 give port 3. Unlike Abrir, it does not change the Enabled state of Command1
    ''' and Command2.
    ''' </summary>
    Private Sub AbrirPuerto()
        _dataSet = New DataSet
        _consulta = "select * from dispositivo where Dispositivo='NFC' and Activo=1"
        _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)

        If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
            lb_info.Text = "NFC inactivo."
            Exit Sub
        End If

        Dim k As Integer
        Dim tagval As Integer

        lb_info.Text = ""
        k = 0
        If _dataSet.Tables(0).Rows(0)("SerialSuperior") > 0 Then
            k = CInt(_dataSet.Tables(0).Rows(0)("SerialSuperior"))
        ElseIf _dataSet.Tables(0).Rows(0)("SerialInferior") > 0 Then
            k = CInt(_dataSet.Tables(0).Rows(0)("SerialInferior"))
        Else
            lb_info.Text = "NFC inactivo."
            Exit Sub
        End If

        Dim btl As Integer
        btl = CInt(_dataSet.Tables(0).Rows(0)("Velocidad"))
        tagval = rf_init_com(k, btl)
        If tagval <> 0 Then
            lb_info.Text = "Falla al abrir el puerto."
            Command1.BackColor = Color.Gray
        Else
            lb_info.Text = "Puerto Abierto."
            Command1.BackColor = Color.Green
            EscuchaTags.Start()
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Finds a card, reads its UID, shows it as a decimal number in txtNumeroSerie and selects the
    ''' card. The result is Nothing on success, or the exception for the step that failed.
    ''' </summary>
    Private Function IniciarRequest() As System.Exception
        Dim tagval As Integer
        Dim bytes(200) As Byte
        Dim resp1 As Short
        txtLectura.Text = ""
        Try
            tagval = rf_request(0, &H52, resp1) ' look for all tags, ALL = &H52, Standard ISO14443-3A = &H26
            If tagval <> 0 Then
                lb_info.Text = "Request Fail!"
                Throw New Exception(lb_info.Text)
            End If


            Dim len As Byte
            tagval = rf_anticoll(0, 4, bytes(0), len)
            If tagval <> 0 Then
                lb_info.Text = "Anticollision Fail!"
                Throw New Exception(lb_info.Text)
            End If

            Dim id_text As String
            id_text = ""
            For i = 0 To len - 1
                id_text = id_text & Strings.Right("00" & Hex(bytes(i)), 2)
            Next i

            ' The UID bytes are joined as hex and parsed as one number. Example: bytes 01 02 03 04
            ' give "01020304", which is 16909060.
            txtNumeroSerie.Text = Long.Parse(id_text, System.Globalization.NumberStyles.HexNumber)

            tagval = rf_select(0, bytes(0), 4, len)
            If tagval <> 0 Then
                lb_info.Text = "Select card fail!"
                Throw New Exception(lb_info.Text)

            End If
            lb_info.Text = "Select card succeed!"
            Return Nothing
        Catch ex As System.Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' Authenticates a block with the 12-character key, then writes the 16 bytes given as 32 hex
    ''' characters in cadenaLlave. The result is Nothing on success, or the exception for the first
    ''' failing check.
    ''' </summary>
    Private Function IniciarEscritura(llave As String, bloque As Integer, cadenaLlave As String) As System.Exception
        'Constantes y Variables
        Dim tagval As Integer
        Dim i As Object
        Dim longKey As Byte
        longKey = 6
        Dim bytes(200) As Byte
        Dim bytes2(200) As Byte

        'tratamiento de variables
        llave = llave.Trim

        Dim longctl As Byte
        Dim blok As Byte
        Dim str_lentag As Integer
        Try
            'Validar longitud
            str_lentag = Len(llave)
            If Not str_lentag = 12 Then
                lb_info.Text = "La longitud del número de serie no es válido."
                Throw New Exception(lb_info.Text)
            End If

            'Convertir cadena en bytes
            For i = 0 To longKey - 1
                bytes(i) = Val("&H" & Mid(llave, (i * 2) + 1, 2))
            Next

            'Verificar que se haya seleccionado un bloque
            If bloque = -1 Then
                lb_info.Text = "Favor de seleccioanr un bloque."
                Throw New Exception(lb_info.Text)
            End If

            'se tiene que formar la llave del bloque= SectorA + bloque de llave A + configBits + SectorB

            'Sector A
            longctl = &H60


            ' From here llave holds the data to write, not the key. The key bytes were already
            ' copied into bytes.
            llave = Trim(cadenaLlave.Trim())
            str_lentag = Len(llave)
            If Not str_lentag = 32 Then
                lb_info.Text = "Longitud no válida."
                txtLectura.Focus()
                Throw New Exception(lb_info.Text)
            End If
            'cadena  de bytes del sector B
            'Convertir cadena en bytes
            For i = 0 To 15
                bytes2(i) = Val("&H" & Mid(llave, (i * 2) + 1, 2))
            Next

            blok = bloque

            'Autenticar cada uno de los bloques usando la llave del tag o de fabrica
            tagval = rf_M1_authentication2(0, longctl, blok, bytes(0))
            If Not tagval = 0 Then
                lb_info.Text = "Error en la autenticación."

                Throw New Exception(lb_info.Text)
            End If

            'Escribir en la tarjeta
            tagval = rf_M1_write(0, blok, bytes2(0))
            If Not tagval = 0 Then
                lb_info.Text = "Error en la Escritura."

                Throw New Exception(lb_info.Text)
            End If
            lb_info.Text = "Escritura con éxito."


            Return Nothing
        Catch ex As System.Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, this returns True when the serial box is filled and False, after a
    ''' warning, when it is blank.
    ''' </summary>
    Private Function EstanVaciasLosCampos() As Boolean
        Dim camposValidos As Boolean = False
        Dim lecturaTagLocal As String = txtNumeroSerie.Text


        If Not lecturaTagLocal.Trim.Length > 0 Then
            MessageBox.Show("El número de serie debe ser mayor a 0.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        camposValidos = True
        Return camposValidos
    End Function

    ''' <summary>
    ''' Returns the encrypted next folio, or an empty string when the automatic box is unchecked or
    ''' the maximum cannot be read. Timer1_Tick treats an empty result as a reason to stop before
    ''' writing the folio.
    ''' </summary>
    Private Function ObtenerFolio() As String
        Dim folioEncriptado As String = ""
        _consecutivo = 0
        Try
            Dim chekFolioAutomaticoTemp As Boolean = chekFolioAutomatico.Checked

            Dim excepcion As System.Exception = Nothing
            _dataSet = New DataSet()
            _consulta = ""

            If Not chekFolioAutomaticoTemp Then

            Else
                If chekFolioAutomaticoTemp = True Then
                    ' IsNull makes an empty table give 0, so the first folio is 1. Example: a
                    ' highest folio of 41 produces folio 42, which is encrypted and returned,
                    ' while txtFolio shows 42.
                    _consulta = "select IsNull(Max(Folio),0) as Folio from PadronNFC"
                    excepcion = _objetoDatos.Maximo(_consulta, _consecutivo)
                    If excepcion IsNot Nothing Then
                        lb_info.AppendText("Falla al calcular la numeración del Tag" & Space(1) & Now() & Space(1) & vbNewLine)
                        Return folioEncriptado
                    End If

                    _consecutivo += 1
                    _folio.Folio = _consecutivo
                    folioEncriptado = _folio.Encriptar()
                    txtFolio.Text = _consecutivo
                    Return folioEncriptado
                End If
            End If

            Return folioEncriptado
        Catch ex As System.Exception
            Return folioEncriptado
        End Try
    End Function

    Private Sub Personalizacion_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    ''' <summary>
    ''' The starting-folio group is visible only when folios are entered manually.
    ''' </summary>
    Private Sub chekFolioAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles chekFolioAutomatico.CheckedChanged
        If chekFolioAutomatico.Checked Then
            grpFolioInicial.Visible = False
            NumericFolioInicial.Focus()
        Else
            grpFolioInicial.Visible = True
        End If
    End Sub

    Private Sub grpConfig_MouseDown(sender As Object, e As MouseEventArgs) Handles grpConfig.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    Private Sub GroupBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles GroupBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    ''' <summary>
    ''' All catalog loading and the automatic port opening happen on load, so the form is usable
    ''' only after CargaInicial has run.
    ''' </summary>
    Private Sub Personalizacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CargaInicial()
    End Sub

    ''' <summary>
    ''' Polls the reader once per tick. It tries an ISO15693 inventory first. If that finds nothing,
    ''' it switches mode and looks for an ISO14443A card, putting its UID in decimal into
    ''' txtNumeroSerie.
    ''' </summary>
    Private Sub EscuchaTags_Tick(sender As Object, e As EventArgs) Handles EscuchaTags.Tick
        Dim tagval As Integer
        Dim tagvalT2PE4 As Integer
        Dim bytes(200) As Byte
        Dim resp1 As Short

        Dim bytesOut(200) As Byte
        Dim tagTypeIn As Object = Nothing
        Dim UID As String = ""
        Dim lectura As String = ""

        ' Clearing the flag first means it stays True only while the most recent poll found an
        ' ISO14443A card.
        _hayPresenciaTag = False
        'Se establece el modo para identificar cualquier tipo de TAG
        tagval = rf_init_type(0, &H31)
        If tagval <> 0 Then
            lb_info.Text = "Falta abrir un Puerto Serial"
            Exit Sub
        Else
            tagvalT2PE4 = ISO15693_Inventory(0, bytesOut(0), tagTypeIn)
            tagval = tagvalT2PE4
        End If

        'Se procesan las lecturas en los dos diferentes lectores
        If tagval = 0 Then   'Si se encontró un tag 
            ' tagTypeIn serves as the byte count of the inventory reply. The hex text built here
            ' is not used further, and _hayPresenciaTag stays False, so Timer1 ignores these tags.
            For i As Integer = 0 To tagTypeIn - 1
                lectura += Strings.Right("00" & Hex(bytesOut(i)), 2)
            Next i

            If tagTypeIn = 9 Then

            End If

            tagval = rf_beep(0, 5)  ' Sonido al encontrar un tarjeta
            tagval = rf_light(0, 1)
            lb_info.Text = "Tarjeta Tagit"
        Else
            ' This second mode setting is needed before the request and anticollision calls. A
            ' missing card simply ends the tick with the searching message.
            tagval = rf_init_type(0, &H41)
            If tagval <> 0 Then
                lb_info.Text = "Set Reader Mode Fail¡"
                Exit Sub
            End If
            'look for all tags, ALL = &H52, Standard ISO14443-3A = &H26
            tagval = rf_request(0, &H52, resp1)
            If tagval <> 0 Then
                lb_info.Text = "Buscando Tarjeta..."
                Exit Sub
            End If
            Dim len As Byte
            tagval = rf_anticoll(0, 4, bytes(0), len)
            If tagval <> 0 Then
                lb_info.Text = "Buscando Tarjeta..."
                Exit Sub
            End If


            UID = ""
            For i = 0 To len - 1
                UID = UID & Strings.Right("00" & Hex(bytes(i)), 2)
            Next i

            ' The UID is parsed the same way as in IniciarRequest. Setting the flag hands the card
            ' over to Timer1_Tick.
            txtNumeroSerie.Text = Long.Parse(UID, System.Globalization.NumberStyles.HexNumber)
            _hayPresenciaTag = True

        End If

    End Sub

    ''' <summary>
    ''' Initializes the card currently present. It chooses which key opens each sector and moves
    ''' factory-key sectors to _llaveTKZ. It reuses a folio already stored in the registry or
    ''' assigns a new one, zeroes the data blocks, then beeps and saves.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Not _hayPresenciaTag Then
            Exit Sub
        End If
        ' The value is in seconds. The same serial is refused for 10 seconds after its last
        ' complete pass, while a different serial is handled at once. Example: a pass 7 seconds
        ' ago with the same serial exits here.
        Dim minutos As Integer = DateDiff(DateInterval.Second, _ultimaPasa, Now())

        If minutos < 10 And _ultimoNumeroTagPasada = txtNumeroSerie.Text Then
            lb_info.Text += Space(2) & "Espere 5 seg. para pasar el mismo Tag." & vbCrLf
            Exit Sub
        End If

        ' These checks run only in manual mode. In that mode ObtenerFolio returns an empty string,
        ' so only a card whose stored folio is already in PadronNFC gets past the folio step
        ' below.
        If Not chekFolioAutomatico.Checked Then
            If NumericFolioInicial.Value <= 0 Then
                lb_info.Text += Space(2) & "El folio inicial debe ser mayor a 0." & vbCrLf
                Exit Sub
            End If
            If NumericFolioInicial.Value.ToString.Trim.Length > 9 Then
                lb_info.Text += Space(2) & "Longitud del folio inicial deber ser menor a 10 caracteres." & vbCrLf
                Exit Sub
            End If
        End If

        Dim pasada As Boolean = False

        ' Both fields are cleared so the status and read text checked below come only from this
        ' pass.
        ReaderPE4Sup.Estatus = String.Empty

        ReaderPE4Sup.LecturaTag = ""
        'Revisar si tienes número de serie
        Dim estatus As String = ReaderPE4Sup.SolicitaUID()
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            Exit Sub
        End If

        'Revisar si existe folio si no, con la llave FFF o F3CA
        Dim llave As String
        Dim llaveOtorgante As String

        ' `llave` comes from block 13 and decides whether a stored folio is read; the block 4
        ' probe below then sets it to sector 1's key, for the block 7 trailer. The UID is
        ' requested again before the retry so the second authentication starts on a freshly
        ' selected card.
        Dim lecturaRespuesta As String = ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 13, False)
        If Not Mid(lecturaRespuesta, 1, 2) = "OK" Then
            estatus = ReaderPE4Sup.SolicitaUID()
            lecturaRespuesta = ReaderPE4Sup.LeeTarjeta(True, _llaveTKZ, 13, False)
            If Not Mid(lecturaRespuesta, 1, 2) = "OK" Then
                ' Five beeps mark a card that neither key opens. The pass ends before any write,
                ' and it is retried only if a later EscuchaTags poll raises the flag again.
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)

                lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                ReaderPE4Sup.LecturaTag = ""
                Exit Sub
            End If
            llave = _llaveTKZ
        Else
            llave = _llaveFabrica
        End If

        _consecutivo = 0
        ' Only a card whose block 13 needed _llaveTKZ is treated as possibly carrying a folio. A
        ' card that still opens with the factory key always gets a new folio.
        If llave = _llaveTKZ And ReaderPE4Sup.LecturaTag.Substring(0, 2) = "OK" Then
            ' The stored folio is taken from the last 12 characters of the read text and decrypted
            ' back into a number.
            Dim folioEncriptado As String = Strings.Right(ReaderPE4Sup.LecturaTag, 12)
            Dim folioStr As Long = _folio.DesEncriptar(folioEncriptado)
            txtFolio.Text = folioStr
            _consecutivo = folioStr
            ' And does not short-circuit, so the registry query runs even when the decrypted folio
            ' is 0. pasada is True only for a positive folio that already exists.
            If ExisteEnPadron(folioStr) And folioStr > 0 Then
                pasada = True
            End If
        End If

        'Encriptando la llave
        estatus = ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 4, False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            estatus = ReaderPE4Sup.SolicitaUID()
            estatus = ReaderPE4Sup.LeeTarjeta(True, _llaveTKZ, 4, False)
            If Not Mid(estatus, 1, 2) = "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            End If
            llave = _llaveTKZ
        Else
            llave = _llaveFabrica
        End If

        ' The block 11 trailer follows block 8's key.
        estatus = ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 8, False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            estatus = ReaderPE4Sup.SolicitaUID()
            estatus = ReaderPE4Sup.LeeTarjeta(True, _llaveTKZ, 8, False)
            If Not Mid(estatus, 1, 2) = "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            End If
            llaveOtorgante = _llaveTKZ
        Else
            llaveOtorgante = _llaveFabrica
        End If

        Dim llaveImportante As String

        ' Block 12 is probed the same way, and its key is the one used below to rewrite the block
        ' 15 trailer.
        Dim lecturaRespuesta2 As String = ReaderPE4Sup.LeeTarjeta(True, _llaveFabrica, 12, False)
        If Not Mid(lecturaRespuesta2, 1, 2) = "OK" Then
            estatus = ReaderPE4Sup.SolicitaUID()
            lecturaRespuesta2 = ReaderPE4Sup.LeeTarjeta(True, _llaveTKZ, 12, False)
            If Not Mid(lecturaRespuesta2, 1, 2) = "OK" Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)

                lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                Exit Sub
            End If
            llaveImportante = _llaveTKZ
        Else
            llaveImportante = _llaveFabrica
        End If

        ' A trailer is rewritten only when its sector still opened with the factory key. The
        ' written value starts with the same 12 characters as _llaveTKZ, which is what lets the
        ' later _llaveTKZ writes authenticate. These three write results are not checked.
        If llave = _llaveFabrica Then 'Llave Fabrica
            ReaderPE4Sup.EscribeTarjeta(True, llave, 7, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If

        If llaveOtorgante = _llaveFabrica Then 'Llave Fabrica
            ReaderPE4Sup.EscribeTarjeta(True, llaveOtorgante, 11, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If

        If llaveImportante = _llaveFabrica Then 'Llave Fabrica
            ReaderPE4Sup.EscribeTarjeta(True, llaveImportante, 15, "F3CA6F13C60EFF078069FFFFFFFFFFFF", False)
        End If

        ' Values 97 and 99, and any other value, share one block string; only 98 selects a
        ' different one.
        Dim tipoTag As Int16 = cboTipoTag.SelectedValue
        'El bloque encryptado se tiene que parametrizar por tipo de tag
        Select Case tipoTag
            Case 97 'a
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
            Case 99 'c
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
            Case 98 'b
                _bloqueEncriptado = "716789546982656565656565656565656577657189506965656565656565656565657485"
            Case Else 'No sea Geotag
                _bloqueEncriptado = "716989546782656565656565656565656589656589506965656565656565656565657873"
        End Select

        'Poniendo el numero del folio
        If pasada = False Then
            ' New cards get a folio from ObtenerFolio, and an empty result ends the pass with no
            ' message. The folio is left-padded with zeros to 32 characters before it is written
            ' to block 13. PadLeft leaves a value of 32 or more characters unchanged.
            Dim folio As String = ObtenerFolio()
            If String.IsNullOrEmpty(folio) Then
                Exit Sub
            End If

            '16 digitos

            'Escribiendo el Folio
            estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 13, folio.PadLeft(32, "0"), False)
            If Not Mid(estatus, 1, 2) = "OK" Then
                lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
                MsgBox("Error Write")
                Exit Sub
            End If
        End If


        ' Blocks 4, 5 and 6 are zeroed with _llaveTKZ. Each failure stops the pass before Guardar
        ' runs, so a partly written card leaves no registry row.
        estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 4, "0".PadLeft(32, "0"), False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub
        End If

        estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 5, "0".PadLeft(32, "0"), False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub
        End If

        estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 6, "0".PadLeft(32, "0"), False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub
        End If

        'Encriptar el tipo de tag
        estatus = ReaderPE4Sup.GrabaPg8910Saldos(_bloqueEncriptado, _llaveTKZ)
        ' A failure here ends the pass without adding anything to lb_info.
        If Not Mid(estatus, 1, 2) = "OK" Then
            Exit Sub
        End If

        estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 12, "0".PadLeft(32, "0"), False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub
        End If

        estatus = ReaderPE4Sup.EscribeTarjeta(True, _llaveTKZ, 14, "0".PadLeft(32, "0"), False)
        If Not Mid(estatus, 1, 2) = "OK" Then
            lb_info.Text += Space(2) & ReaderPE4Sup.Estatus & vbCrLf
            MsgBox("Error Write")
            Exit Sub
        End If

        ' Two beeps 100 ms apart signal success. The Sleep holds the UI thread for that time.
        ReaderPE4Sup.Beep(10)
        System.Threading.Thread.Sleep(100)
        ReaderPE4Sup.Beep(10)

        ' Time and serial are recorded before saving, so the 10-second repeat check applies even
        ' if Guardar fails.
        _ultimaPasa = Now()
        _ultimoNumeroTagPasada = txtNumeroSerie.Text

        ' Arguments are converted to Guardar's parameter types. _consecutivo becomes the folio
        ' text, tipoTag goes back to Integer, and the check state becomes the FolioManual byte: 1
        ' when automatic folios are on, 0 when off.
        Guardar(_consecutivo, txtNumeroSerie.Text.Trim, tipoTag.ToString, cboDestino.SelectedValue, chekFolioAutomatico.CheckState, _usuarioID)
        lb_info.Text += Space(2) & "Tag: " & txtNumeroSerie.Text & " Inicializado." & vbCrLf

        ' Clearing the flag stops Timer1 from processing the same card again until EscuchaTags
        ' sees it on a later tick.
        _hayPresenciaTag = False

    End Sub

    ''' <summary>
    ''' Releases the singleton so Instancia builds a new form next time, and closes the reader port.
    ''' </summary>
    Private Sub Personalizacion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        _instancia = Nothing
        Cerrar()
    End Sub

    ''' <summary>
    ''' Closing the form runs FormClosing, which also closes the port.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
