Imports System.Data
Imports System.Data.SqlClient
Imports Negocio
Imports EnsambladoTag
Imports Ensamblado

''' <summary>
''' Form that links an NFC card to a resident. A timer polls the serial reader. When a card passes
''' its checks, the form writes an encrypted expiry date to block 14 and then inserts a new
''' assignment row or updates the expiry of an existing one.
''' </summary>
Public Class frmAsignacionTag
#Region "Declaraciones"
    Dim _consecutivo As Long = 0
    Public _dllEncriptado As Ensamblado.EncriptadoNFC
    Dim _folio As Folio
    Dim _vigencia As Vigencia
    ''' <summary>
    ''' Shared, and set only when Instancia creates the form, so a later call with a different user
    ''' keeps the first user until the form is closed.
    ''' </summary>
    Private Shared _usuarioID As Integer
    Dim _edicion As Boolean
    Dim _residenteIDEdicion As Long
    Dim _tagIDEdicion As Long

    ''' <summary>
    ''' Single open copy of the form. Instancia fills it and FormClosing clears it.
    ''' </summary>
    Private Shared _instancia As frmAsignacionTag
    Dim _excepcion As Exception
    ''' <summary>
    ''' Objeto de acceso a datos.
    ''' </summary>
    ''' <remarks></remarks>
    Private _objetoDatos As ConexionDatos
    ''' <summary>
    ''' Cadena para almacenar la cadena de conexion.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _cadenaConexion As String = ""
    ''' <summary>
    ''' Cadena que contiene los posibles errores de los metodos.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _mensaje As String
    ''' <summary>
    ''' Variable para almacenar el ID del estatus.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _estatusID As Integer = 0
    ''' <summary>
    ''' Variable para almacenar el texto del estatus.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _estatusTexto As String = ""
    ''' <summary>
    ''' Cadena para guardar las consultas.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _consulta As String = ""
    ''' <summary>
    ''' Atributo para recuperar los datos desde base de datos.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _dataSet As DataSet
    ''' <summary>
    ''' Lista para asignar las fuente de datos.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _dvLista As DataView
    ''' <summary>
    ''' Lista para asignar las fuente de datos de los Tag.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _dvListaTag As DataView

    ''' <summary>
    ''' Contendrá los bloques del Tag.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _llaveFabrica As String = "FFFFFFFFFFFF"
    ''' <summary>
    ''' Contendrá los datos que interesan del Tag.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _llavePELDARIA As String = "XXXXXXXXXXXX"
    ''' <summary>
    ''' Esta es la llave que se usará para leer los sectores.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _llaveSector As Char = "A"
    ''' <summary>
    ''' Contendrá el bloque que se leerá.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _arrayBloques As ArrayList
    ''' <summary>
    ''' Contendrá el UID, dispositivo USB.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _lecturaTarjeta As String
    Dim _lecturaBloqueLlave As String
    ''' <summary>
    ''' Bandera para inhibir la lectura del Tag una vez que ha sido pasado.
    ''' Sólo se hace la lectura cuando se pase un Tag y cuando pase otro en una posterior lectur
    ''' </summary>
    ''' <remarks></remarks>
    Dim _hayPresenciaTag As Boolean = False
    Dim _ultimaPasa As Date = "2001-01-01 00:00:00"
    Dim _ultimoNumeroTagPasada As String = String.Empty

    Dim _bloqueEncriptado As String = String.Empty

    Dim mCods As New Encriptar ''BLL Class to encrypt and decrypt

    ''' <summary>
    ''' Controlador de lector
    ''' </summary>
    ''' <remarks></remarks>
    Dim ReaderPE4Sup As New IBDual                  'DLLIBDual.ReaderPE4
    Dim ReaderPE4SupActivo As Boolean
    Dim ReaderPE4Inf As New IBDual                 'DLLIBDual.ReaderPE4
    Dim ReaderPE4InfActivo As Boolean
    Dim PE4OperRealizada As Boolean
    Dim PE4SupEInfActivos As Boolean = False
    Dim PtoPE4Sup As Short                                      'Puerto donde se encuentra el reader PE4Sup
    Dim PtoPE4Inf As Short                                      'Puerto donde se encuentra el reader PE4Inf
#End Region

#Region "Mover"
    ' Declaration for the DLL needed to move the form with the mouse 
    Private Declare Sub ReleaseCapture Lib "user32.DLL" ()
    Private Declare Sub SendMessage Lib "user32.DLL" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)

    ' Constants needed to move the form with the mouse 
    Const WM_SYSCOMMAND As Integer = &H112
    Const MOUSE_MOVE As Integer = 61458

    ' Method to move the form 
    Private Sub moverForm()
        ' Mouse capture is released first. The WM_SYSCOMMAND message then lets Windows move the
        ' borderless form as if its title bar were dragged.
        ReleaseCapture()
        SendMessage(Me.Handle, WM_SYSCOMMAND, MOUSE_MOVE, 0)
    End Sub
#End Region

#Region "Rutinas"
    ''' <summary>
    ''' Crear una nueva instancia de la clase solo es establecida si ésta no existe.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Instancia(ByVal usuario As Integer) As frmAsignacionTag
        ' A new form is built only when none exists. Any other call returns the open one and
        ' ignores the user argument.
        If _instancia Is Nothing Then
            _instancia = New frmAsignacionTag
            _usuarioID = usuario
        End If

        Return _instancia
    End Function

    Private Sub CerrarPuerto()

        Try
            Dim R As Integer 'Return value
            ' Errors are shown and swallowed, so the form still closes.
            R = rf_ClosePort()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub AbrirPuerto()
        Dim Baud, R, Port As Integer        'Baud Rate,Return valug,Comm Port Index
        _dataSet = New DataSet
        _consulta = "select * from dispositivo where Dispositivo='NFC' and Activo=1"
        _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
        If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
            lblEstatus.Text = "NFC inactivo."
            Exit Sub
        End If
        lblEstatus.Text = ""
        Port = 0
        ' The upper serial port wins. The lower one is used only when the upper value is zero or
        ' less, and both at zero count as inactive. Only the first active NFC row is read.
        If _dataSet.Tables(0).Rows(0)("SerialSuperior") > 0 Then
            Port = _dataSet.Tables(0).Rows(0)("SerialSuperior")
        ElseIf _dataSet.Tables(0).Rows(0)("SerialInferior") > 0 Then
            Port = _dataSet.Tables(0).Rows(0)("SerialInferior")
        Else
            lblEstatus.Text = "NFC inactivo."
            Exit Sub
        End If
        Baud = _dataSet.Tables(0).Rows(0)("Velocidad")
        R = rf_init_com(Port, Baud)
        If R <> 0 Then
            lblEstatus.Text = "Falla al abrir el puerto."
            Exit Sub
        End If
        lblEstatus.Text = "Puerto Abierto."
        ' Polling starts only after a successful open. An inactive device, missing ports or a
        ' failed open leave the timer stopped for the life of the form.
        EscuchaTags.Start()
    End Sub
    Private Sub LeerTag()
        Dim R As Integer                                    'Return value
        Dim Uid As Short                                    ' Card UID
        Dim Type As Byte                                    ' Card TYpe
        Dim Buffer As Byte() = New Byte(200) {}             ''Card  Buffer
        Dim Snr As Byte() = New Byte(200) {}                'Card Serial No
        Dim PicCount As Object = Nothing                    'Block count
        Dim str As String = ""                              'store the uid
        Dim str1 As String = ""                             'store the a serial number
        _hayPresenciaTag = False
        ' The return code must be 0 before any card is read. A nonzero value here is shown as the
        ' port not being open.
        R = rf_init_type(0, &H31)
        If R <> 0 Then
            lblEstatus.Text = "Falta abrir un Puerto Serial"
            Exit Sub
        End If

        '----------------------------------'
        ' If IC card is exist then read the UID
        R = ISO15693_Inventory(0, Snr(0), PicCount)
        ' A zero result means an ISO 15693 tag answered. That branch only beeps and reports it;
        ' only the other branch validates and writes a card.
        If (R <> 0) Then
            R = rf_init_type(0, &H41)            'Reader mode
            If (R <> 0) Then
                lblEstatus.Text = "Set Reader Mode Fail¡"
            Else
                R = rf_request(0, &H52, Uid)           'Request card
                If (R <> 0) Then
                    lblEstatus.Text = "Buscando Tarjeta..."
                Else
                    R = rf_anticoll(0, 4, Buffer(0), Type)
                    If (R <> 0) Then
                        lblEstatus.Text = "Buscando Tarjeta..."
                    Else
                        str = ""
                        ' Type is used as the count of UID bytes in Buffer. Each byte becomes
                        ' exactly two hex digits, e.g. 10 gives Hex "A", then "00A", then Right 2
                        ' gives "0A". A count of 0 leaves str empty, which ValidarTipoTag rejects
                        ' as a blank tag.
                        For i = 0 To Type - 1
                            str = str & Microsoft.VisualBasic.Right("00" & Hex(Buffer(i)), 2)
                        Next i

                        ''Valida el Tag que se esta pasando
                        Dim resultadoTag As String = ValidarTipoTag(str, _llavePELDARIA)
                        If resultadoTag <> "OK" Then
                            lblEstatus.Text = resultadoTag
                            Exit Sub
                        End If

                        ' Reached only when the card is of the type selected in the combo.
                        ' _hayPresenciaTag is True only after EscribirTag returns.
                        EscribirTag()
                        _hayPresenciaTag = True
                    End If
                End If
            End If
        Else            'UID
            For i As Integer = 0 To PicCount - 1
                str1 = str1 & Microsoft.VisualBasic.Right("00" & Hex(Snr(i)), 2)
            Next i
            R = rf_beep(0, 5)
            R = rf_light(0, 1)
            lblEstatus.Text = "Tarjeta Tagit"
        End If
    End Sub
    Private Function ValidarTipoTag(ByVal lectura As String, ByVal KeyAPE4 As String) As String
        ''OK Tag válido
        ''Tipa tag en blanco
        ''Cadena algo diferente a lo esperado

        If lectura Is Nothing Then
            Return "Tag en blanco"
        End If

        If lectura = "" Then
            Return "Tag en blanco"
        End If

        Try
            ''Aqui es donde se detecta si el TAG esta presente en el lector

            Dim auid As String

            auid = ReaderPE4Sup.SolicitaUID()
            If Mid(auid, 1, 2) <> "OK" Then
                Return "UUI no válido."
            End If

            Dim Block8 As String
            Dim Block9 As String
            Dim Block10 As String

            ' Blocks 8 to 10 must all start with "OK" before their data is used. Mid is 1-based,
            ' so Mid(x, 3) drops that prefix.
            Block8 = ReaderPE4Inf.LeeTarjeta(True, KeyAPE4, 8, False)
            Block9 = ReaderPE4Inf.LeeTarjeta(True, KeyAPE4, 9, False)
            Block10 = ReaderPE4Inf.LeeTarjeta(True, KeyAPE4, 10, False)

            If Not (Mid(Block8, 1, 2) = "OK" And Mid(Block9, 1, 2) = "OK" And Mid(Block10, 1, 2) = "OK") Then
                Return "Tag Inválido"
            Else
                Dim BlockRecuperado As String = Mid(Block8, 3) & Mid(Block9, 3) & Mid(Block10, 3)

                ' The three blocks are joined, then split into two 36-character pieces: characters
                ' 1 to 36 and 37 to 72.
                Block8 = _dllEncriptado.DecAAscii(Mid(BlockRecuperado, 1, 36))
                Block9 = _dllEncriptado.DecAAscii(Mid(BlockRecuperado, 37, 36))

                _dllEncriptado.DesEncSaldos(Block8, Block9)

                ' The card type decoded by DesEncSaldos must equal the combo's TipoTagID. The
                ' combo only lists TipoTagID 98.
                Dim tipoTag As Integer = CType(cbotTipoTag.SelectedValue, Integer)
                If tipoTag = _dllEncriptado.P2TpoTaj Then
                    Return "OK"
                Else
                    Return "Tipo tag no válido."
                End If
            End If
        Catch ex As Exception
            ' Any exception becomes the returned text. That text is not "OK", so LeerTag shows it
            ' and skips the write.
            Return ex.Message
        End Try

    End Function
    Private Function ExisteEnPadron(ByVal numeroTarjeta As String) As Boolean
        Dim _existeEnListaNegra As Boolean = False
        Try
            ' se verifica existe el uuid
            _consulta = "select * from AsiganacionPadron where TagID='" + Replace(numeroTarjeta, "'", "''") + "'"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            ' Any returned row counts as the tag being registered, whatever its Activo value.
            If _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                _existeEnListaNegra = True
                Return _existeEnListaNegra
            End If
            Return _existeEnListaNegra
        Catch ex As Exception
            ' A failed query returns True. In new-assignment mode this blocks the card the same as
            ' a tag already registered.
            Return True
        End Try

    End Function
    Private Function ObterFecha(ByRef fechaVigencia As String) As String

        Dim fecha_Vigencia As String = ""
        fechaVigencia = ""
        Dim diasVigencia As Integer = 0

        Try
            '----------------------------------------------------------------
            ''Aqui se obtiene de la base de datos el valor de los días de vigencia para renovar el tag.
            Dim maximoDistancia As String = String.Empty

            Dim huboError As Exception = Nothing
            _dataSet = New DataSet
            _consulta = ""
            diasVigencia = 0
            ' A null DiasVigencia reads as 0, which makes the expiry the current moment.
            _consulta = "select Top 1 IsNull(DiasVigencia,0) from Carril"
            huboError = _objetoDatos.Maximo(_consulta, diasVigencia)
            If huboError IsNot Nothing Then
                lblEstatus.Text = "Falla al calcular la vigencia." & Space(1) & Now
                Return fecha_Vigencia
            End If

            '' Sumamos días a la fecha actual.
            Dim fechaActual As Date = Date.Now
            Dim fecha_vigencia_dt As DateTime = DateAdd(DateInterval.Day, CInt(diasVigencia), fechaActual)
            ' ano is an Integer, so a year written "07" becomes 7. The month is not padded, so
            ' year 7 with March gives MesAlta "73", and with November gives "711".
            Dim ano As Integer = Date.Now.ToString("yy")
            _vigencia.DiaAlta = Date.Now.Day
            _vigencia.DiasActivacion = 1
            _vigencia.MesAlta = ano & Date.Now.Month
            _vigencia.Fecha = fecha_vigencia_dt
            _vigencia.Hora = fecha_vigencia_dt.Hour.ToString().PadLeft(2, "0") + ":" + fecha_vigencia_dt.Minute.ToString().PadLeft(2, "0") + ":" + fecha_vigencia_dt.Second.ToString().PadLeft(2, "0")

            ' The encrypted value must start with "TK". Otherwise the method returns an empty
            ' string, and the callers treat that as failure and write nothing.
            If _vigencia.Encriptar().Substring(0, 2) <> "TK" Then
                lblEstatus.Text = "Falla en seguridad de vigencia." & Space(1) & Now
                Return fecha_Vigencia
            End If

            fecha_Vigencia = _vigencia.Encriptar()
            ' Returned through the ByRef argument in yyyy-MM-dd form for the SQL text. The
            ' function result is the encrypted form that goes on the card.
            fechaVigencia = fecha_vigencia_dt.ToString("yyyy-MM-dd")

            Return fecha_Vigencia
            '----------------------------------------------------------------
        Catch ex As Exception
            fechaVigencia = ""
            Return fecha_Vigencia
        End Try

    End Function
    Private Sub EscribirTag()
        '' La idea es que dependiendo del dato de la llave cambie 
        _consecutivo = 0

        Dim identificadorEncontrado As Boolean = False

        ReaderPE4Sup.Estatus = String.Empty
        ReaderPE4Sup.LecturaTag = ""

        Dim auid As String = ReaderPE4Sup.SolicitaUID()
        If Mid(auid, 1, 2) <> "OK" Then
            lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine

            Exit Sub
        End If

        ' The reader's status text and LecturaTag are cleared first, so the "OK" test below cannot
        ' pass on data left from an earlier card.
        Dim bloque13 As String = ReaderPE4Sup.LeeTarjeta(True, "XXXXXXXXXXXX", 13, False)
        If Mid(bloque13, 1, 2) <> "OK" Then
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
            ReaderPE4Sup.LecturaTag = ""
            Exit Sub
        End If

        '' Validamos qué dato traemos para generar el identificador del usuario
        If ReaderPE4Sup.LecturaTag.Substring(0, 2) <> "OK" Then
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
            ReaderPE4Sup.LecturaTag = ""
            Exit Sub
        End If

        ' The tag number comes from the last 12 characters of LecturaTag, decrypted by _folio.
        ' That number becomes TagID in AsiganacionPadron.
        Dim bloque14 As String = Microsoft.VisualBasic.Right(ReaderPE4Sup.LecturaTag, 12)
        Dim TagSecuencia As Long = _folio.DesEncriptar(bloque14)

        ' In edit mode the card must match both the resident and the tag picked in frmPadron. A
        ' stored value of 0 skips that comparison.
        If _edicion Then
            If _residenteIDEdicion > 0 AndAlso _residenteIDEdicion <> CDbl(txtUsrID.Text) Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lblEstatus.Text = lblEstatus.Text & Space(2) & "Tag asociado a otro residente." & vbNewLine
                ReaderPE4Sup.LecturaTag = ""
                Exit Sub
            End If

            If _tagIDEdicion > 0 AndAlso _tagIDEdicion <> TagSecuencia Then
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                lblEstatus.Text = lblEstatus.Text & Space(2) & "Tag asociado a otro residente." & vbNewLine
                ReaderPE4Sup.LecturaTag = ""
                Exit Sub
            End If
        End If

        txtTagID.Text = TagSecuencia
        ''Validación de existencia de número en padrón
        If TagSecuencia > 0 Then

            ' Edit mode needs an existing row for this tag. New assignment needs none.
            Select Case _edicion
                Case True
                    If Not ExisteEnPadron(TagSecuencia) Then
                        lblEstatus.Text = lblEstatus.Text & Space(2) & "Tag: " & TagSecuencia & " no existe en la base de datos." & vbNewLine
                        ReaderPE4Sup.Beep(5)
                        Threading.Thread.Sleep(100)
                        ReaderPE4Sup.Beep(5)
                        Threading.Thread.Sleep(100)
                        ReaderPE4Sup.Beep(5)
                        Exit Sub
                    End If
                Case False
                    If ExisteEnPadron(TagSecuencia) Then
                        lblEstatus.Text = lblEstatus.Text & Space(2) & "Tag: " & TagSecuencia & " ya existe en la base de datos." & vbNewLine
                        ReaderPE4Sup.Beep(5)
                        Threading.Thread.Sleep(100)
                        ReaderPE4Sup.Beep(5)
                        Threading.Thread.Sleep(100)
                        ReaderPE4Sup.Beep(5)
                        txtTagID.Text = ""
                        Exit Sub
                    End If
            End Select

        Else
            ' Tag numbers of zero or below are rejected before any lookup or write.
            lblEstatus.Text = lblEstatus.Text & Space(2) & "Número tag no válido." & TagSecuencia
            ReaderPE4Sup.Beep(5)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(5)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(5)
            Exit Sub
        End If

        '' Guardamos el consecutivo obtenido
        _consecutivo = TagSecuencia

        ReaderPE4Sup.LecturaTag = ""


        identificadorEncontrado = False

        ' The UID is requested again before block 14 is read, because the card may have been
        ' removed during the checks above.
        auid = ReaderPE4Sup.SolicitaUID()
        If Mid(auid, 1, 2) <> "OK" Then
            lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine

            ReaderPE4Sup.Beep(5)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(5)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(5)
            Exit Sub
        End If

        Dim bloque14a As String = ReaderPE4Sup.LeeTarjeta(True, "XXXXXXXXXXXX", 14, False)
        If Mid(bloque14a, 1, 2) <> "OK" Then
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
            ReaderPE4Sup.LecturaTag = ""
            Exit Sub
        End If

        If ReaderPE4Sup.LecturaTag.Substring(0, 2) = "OK" Then
            '' Se debe validar que el tag tiene la fecha de vigencia
            Dim encriptado As String = Microsoft.VisualBasic.Right(ReaderPE4Sup.LecturaTag, 20)
            ' Block 14 counts as carrying an expiry only if its last 20 characters decrypt to
            ' something IsDate accepts. Otherwise it is treated as unlabelled.
            Dim vigencia As String = _vigencia.DesEncriptar(encriptado, "fecha")
            If IsDate(vigencia) Then
                identificadorEncontrado = True
            End If

        End If


        '' Si llega aquí no tiene etiqueta
        If identificadorEncontrado = False And _edicion = False Then
            ' New card with no expiry: write the date, then insert the assignment.
            Dim fechaVigencia As String = ""
            Dim fecha_Vigencia As String = ObterFecha(fechaVigencia)
            If String.IsNullOrEmpty(fecha_Vigencia) Then
                MsgBox("Falla al obtener vigencia de alta Tag.")
                Exit Sub
            End If


            ' The encrypted value is padded on the left with zeros to 32 characters. The read
            ' above takes the rightmost 20 back, so the zeros drop off when the encrypted value is
            ' 20 characters long.
            Dim bloque As String = ReaderPE4Sup.EscribeTarjeta(True, "XXXXXXXXXXXX", 14, fecha_Vigencia.PadLeft(32, "0"), False)
            Dim estatus = Mid(bloque, 1, 2)
            If estatus <> "OK" Then
                lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
                MsgBox("Error Write")
                Exit Sub
            End If

            '' Se escribe con éxito la vigencia del Tag
            _consulta = "Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (" & txtUsrID.Text & "," & _consecutivo & "," & cbotTipoTag.SelectedValue & "," & 1 & ",'" & fechaVigencia & "'," & _usuarioID & ")"
            ' The row is saved only after the reader reports OK for the card write.
            _excepcion = _objetoDatos.Actualizar(_consulta)
            If _excepcion IsNot Nothing Then
                ' Without the row, block 14 gets back what it held, so the card can be assigned
                ' again.
                ReaderPE4Sup.EscribeTarjeta(True, "XXXXXXXXXXXX", 14, Mid(bloque14a, 3), False)
                lblEstatus.Text = "Falla al intentar guardar la asignación."
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                Return
            End If

            ReaderPE4Sup.Beep(10)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(10)
            lblEstatus.Text = "Tag: " & txtTagID.Text & " Asignado a Usuario: " & txtUsrID.Text & " con éxito."


        ElseIf identificadorEncontrado = True And _edicion = True Then
            '' Se actualizan sólo la vigencia del Tag'
            Dim fechaVigencia As String = ""
            ' Edit mode with a readable expiry: only the expiry is renewed, on the card and then
            ' in the row matching both resident and tag.
            Dim fecha_Vigencia As String = ObterFecha(fechaVigencia)
            If String.IsNullOrEmpty(fecha_Vigencia) Then
                lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
                MsgBox("Falla al obtener vigencia de edición.")
                Exit Sub
            End If

            Dim bloque As String = ReaderPE4Sup.EscribeTarjeta(True, "XXXXXXXXXXXX", 14, fecha_Vigencia.PadLeft(32, "0"), False)
            Dim estatus = Mid(bloque, 1, 2)
            If estatus <> "OK" Then
                lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
                MsgBox("Error Write")
                Exit Sub
            End If

            ''Si llega aquí entonces la tarjeta ya tenia un identificador entonces se actualiza

            _consulta = "Update AsiganacionPadron set UsrE=" & _usuarioID & ", " & "Vigencia='" & fechaVigencia & "' " & "where UsuarioID=" & txtUsrID.Text & " and TagID=" & txtTagID.Text

            _excepcion = _objetoDatos.Actualizar(_consulta)
            If _excepcion IsNot Nothing Then
                lblEstatus.Text = "Falla al intentar actualizar la vigencia del Tag."
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                Return
            End If

            ReaderPE4Sup.Beep(10)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(10)
            lblEstatus.Text = "Tag: " & txtTagID.Text & " Reasignado a Usuario: " & txtUsrID.Text & " con éxito."

        ElseIf identificadorEncontrado = False And _edicion = True Then
            '' Se debe actualizar Vigencia e identificador
            Dim fechaVigencia As String = ""

            ' Edit mode with no readable expiry: handled the same way as a renewal. The date is
            ' written and the existing row updated.
            Dim fecha_Vigencia As String = ObterFecha(fechaVigencia)
            If String.IsNullOrEmpty(fecha_Vigencia) Then
                lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
                MsgBox("Falla al obtener vigencia de edición.")
                Exit Sub
            End If

            Dim bloque As String = ReaderPE4Sup.EscribeTarjeta(True, "XXXXXXXXXXXX", 14, fecha_Vigencia.PadLeft(32, "0"), False)
            Dim estatus = Mid(bloque, 1, 2)
            If estatus <> "OK" Then
                lblEstatus.Text = lblEstatus.Text & Space(2) & ReaderPE4Sup.Estatus & vbNewLine
                MsgBox("Error Write")
                Exit Sub
            End If

            _consulta = "Update AsiganacionPadron set UsrE=" & _usuarioID & ", " & "Vigencia='" & fechaVigencia & "' " & "where UsuarioID=" & txtUsrID.Text & " and TagID=" & txtTagID.Text

            _excepcion = _objetoDatos.Actualizar(_consulta)
            If _excepcion IsNot Nothing Then
                lblEstatus.Text = "Falla al intentar actualizar la vigencia del Tag."
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                ReaderPE4Sup.Beep(5)
                Return
            End If

            ReaderPE4Sup.Beep(10)
            Threading.Thread.Sleep(100)
            ReaderPE4Sup.Beep(10)
            lblEstatus.Text = "Tag: " & txtTagID.Text & " Reasignado a Usuario: " & txtUsrID.Text & " con éxito."

        Else
            ' The only remaining case is new-assignment mode with a card that already holds a
            ' valid expiry. Nothing is written.
            lblEstatus.Text = "El Tag ya está asignado a un residente"
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
            ReaderPE4Sup.Beep(5)
        End If

        ' Edit mode is cleared after any pass that reaches here, including a failed save. Early
        ' exits above keep it, so the operator can present the card again.
        txtTagID.Text = _consecutivo
        _residenteIDEdicion = 0
        _edicion = False

    End Sub
    Private Sub ObtenerUsuario()
        Try
            ' Obtenemos lista completa de usuarios
            _dataSet = New DataSet
            ' The left join with UsuarioID Is Null lists only active residents that have no
            ' assignment row of any kind.
            _consulta = "select R.ResidenteID,(R.Nombre+R.ApellidoPaterno+R.ApellidoMaterno) as Nombre from Residente R left join AsiganacionPadron A On R.ResidenteID=A.UsuarioID where R.Activo=1 And A.UsuarioID Is NUll order by R.ApellidoPaterno asc"
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                Exit Sub
            End If
            ' Asignamos objeto Dataview para enciar datos al grid de usuarios.
            _dvLista.Table = _dataSet.Tables(0)
            ' Nombre joins the three name parts with no spaces. The text filter therefore matches
            ' against that joined string.
            _dvLista.Table.TableName = "Lista"
            _dvLista.AllowDelete = False
            _dvLista.AllowEdit = False
            _dvLista.AllowNew = False
            _dvLista.Sort = "Nombre"
            ' Fijamos los valores del datagrid.
            dgUsuario.DataSource = _dvLista
            dgUsuario.Columns(0).Width = 60
            dgUsuario.Columns(1).Width = 350
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Modificar la sombra del TextBox cuando obtiene el foco.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ObtenerFoco(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CType(sender, System.Windows.Forms.TextBox).BackColor = System.Drawing.Color.LightGoldenrodYellow
    End Sub
    ''' <summary>
    ''' Modificar la sombra del TextBox cuando pierde el foco.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PerderFoco(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CType(sender, System.Windows.Forms.TextBox).BackColor = System.Drawing.Color.White
    End Sub
    ''' <summary>
    ''' Llena el objeto de los campos del usuario asi como la fuente de datos desde el datagrid.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LlenarDesdeGridUsuario()
        Dim Fila As Integer

        ' The current cell is moved to each column in turn to read the key and then the name of
        ' the same row.
        Fila = dgUsuario.CurrentCell.RowIndex
        If Fila < 0 Then Exit Sub

        txtNombre.Text = ""
        txtUsrID.Text = ""
        txtTagID.Text = ""

        dgUsuario.CurrentCell = dgUsuario.Rows(Fila).Cells(0) 'Llaves
        txtUsrID.Text = dgUsuario.CurrentCell.Value

        dgUsuario.CurrentCell = dgUsuario.Rows(Fila).Cells(1) 'Nombre
        txtNombre.Text = dgUsuario.CurrentCell.Value

        MostrarBotonRegresar(True)
    End Sub

    ''' <summary>
    ''' Obtiene el catalogo de tipo tag.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ObtenerCatalogoTipoTag()

        Try
            _consulta = "Select TipoTagID,IsNull(Descripcion,'') as Descripcion From TipoTag where TipoTagID=98  order by Descripcion"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If Not _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("Catalogo TipoTag no encontrada.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            cbotTipoTag.DataSource = _dataSet.Tables(0)
            cbotTipoTag.DisplayMember = "Descripcion"
            cbotTipoTag.ValueMember = "TipoTagID"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Realiza validaciones de la información capturada.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SonDatosValidos(ByRef diasVigencia As Int16) As Boolean
        diasVigencia = 0
        Try
            Dim _mensajeExcepcion As String = ""
            If txtUsrID.Text.Trim.Length <= 0 Then
                _mensajeExcepcion = "Debe capturar la clave de usuario."
            ElseIf txtTagID.Text.Trim.Length <= 0 Then
                _mensajeExcepcion = "Debe capturar el número de Tag."
            End If

            If _mensajeExcepcion.Trim.Length > 0 Then
                MessageBox.Show(_mensajeExcepcion, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ''Verifica si el residente ya tiene asignado el Tag
            _consulta = "select * from AsiganacionPadron where TagID='" + Replace(txtTagID.Text.Trim, "'", "''") + "'"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("El tag ya está asignado.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            _consulta = "select Top 1 DiasVigencia from Carril"
            _dataSet = New DataSet
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("El tag ya está asignado.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            diasVigencia = _dataSet.Tables(0).Rows(0)("DiasVigencia")

            Return True
        Catch ex As Exception
            diasVigencia = 0
            MessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
#End Region

#Region "Eventos"
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
    Private Sub frmAsignacionTag_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        _edicion = False
        _residenteIDEdicion = 0

        ' These objects must exist before ObtenerUsuario and the reader code use them. AbrirPuerto
        ' goes last because it starts the timer that calls EscribirTag.
        _dvLista = New DataView
        _dvListaTag = New DataView
        _folio = New Folio
        _vigencia = New Vigencia
        _dllEncriptado = New Ensamblado.EncriptadoNFC
        ' Creamos nueva instancia del objeto ConexionDatos.
        _objetoDatos = New Negocio.ConexionDatos(True, 1)

        ObtenerUsuario()
        ObtenerCatalogoTipoTag()

        txtNombre.Focus()
        MostrarBotonRegresar(False)
        AbrirPuerto()

    End Sub
    Private Sub txtNombre_TextChanged(sender As Object, e As EventArgs) Handles txtNombre.TextChanged
        Dim strUser As String

        strUser = txtNombre.Text.TrimStart.TrimEnd
        If strUser Is String.Empty Or strUser.Length = 0 Then
            ' A Boolean True is taken as the expression "True", which lets every row through.
            _dvLista.RowFilter = True
        Else
            ' LIKE with * on both sides matches the text anywhere in Nombre. txtNombre is
            ' read-only, so this runs when code sets its Text, e.g. picking a row narrows the grid
            ' to that name and clearing it restores the full list. Brackets make [, ], * and %
            ' literal, and single quotes are doubled.
            _dvLista.RowFilter = String.Format("{0} LIKE '*{1}*'", "Nombre", EscaparLike(strUser))
        End If
    End Sub
    Private Sub EscuchaTags_Tick(sender As Object, e As EventArgs) Handles EscuchaTags.Tick
        ' The timer is stopped while a card is handled, because LeerTag can block on reader calls,
        ' Sleep pauses, message boxes and database queries. Without this, ticks could re-enter it.
        ' The next poll comes 2000 ms after the previous one ends, not after it starts. An error
        ' while reading is shown and polling goes on.
        EscuchaTags.Stop()
        Try
            LeerTag()
        Catch ex As Exception
            lblEstatus.Text = ex.Message
        End Try
        EscuchaTags.Start()
    End Sub

    Private Sub frmAsignacionTag_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    Private Sub lblEstatus_Click(sender As Object, e As EventArgs) Handles lblEstatus.Click

    End Sub
    Private Sub dgUsuario_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgUsuario.CellContentClick
        LlenarDesdeGridUsuario()
    End Sub

    Private Sub PictureRegresar_Click(sender As Object, e As EventArgs) Handles PictureRegresar.Click
        MostrarBotonRegresar(False)
    End Sub

    Private Sub btnBlanca_Click(sender As Object, e As EventArgs) Handles btnBlanca.Click
        ' Edit state is cleared before the dialog. If it is cancelled or returns no IDs, the form
        ' stays in new-assignment mode.
        _edicion = False
        _residenteIDEdicion = 0
        _tagIDEdicion = 0
        Dim formaPadron As New frmPadron()
        formaPadron.ShowDialog()
        formaPadron.Dispose()
        ' Edit mode needs both IDs from frmPadron to be above zero.
        If formaPadron._residenteIDEdicion > 0 And formaPadron._tagIDEdicion > 0 Then
            _edicion = True
            _residenteIDEdicion = formaPadron._residenteIDEdicion
            _tagIDEdicion = formaPadron._tagIDEdicion
            txtTagID.Text = formaPadron._tagIDEdicion
            txtUsrID.Text = formaPadron._residenteIDEdicion
            txtNombre.Text = formaPadron._nombre
        End If

    End Sub
    Private Sub MostrarBotonRegresar(v As Boolean)
        PictureRegresar.Visible = v
        ' Hiding the button also clears the selection, which in turn resets the grid filter
        ' through txtNombre.TextChanged.
        If v = False Then
            txtNombre.Text = ""
            txtUsrID.Text = ""
            txtTagID.Text = ""
        End If
    End Sub


    Private Sub Panel3_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel3.MouseDown
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub
#End Region

#Region "Eventos de foco"

    Private Sub txtNombre_GotFocus(sender As Object, e As EventArgs) Handles txtNombre.GotFocus
        ObtenerFoco(sender, e)
    End Sub
    Private Sub txtNombre_LostFocus(sender As Object, e As EventArgs) Handles txtNombre.LostFocus
        PerderFoco(sender, e)
    End Sub
    Private Sub txtTagID_GotFocus(sender As Object, e As EventArgs) Handles txtTagID.GotFocus
        ObtenerFoco(sender, e)
    End Sub
    Private Sub txtTagID_LostFocus(sender As Object, e As EventArgs) Handles txtTagID.LostFocus
        PerderFoco(sender, e)
    End Sub
#End Region

#Region "Formulario"
    Private Sub frmAsignacionTag_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clearing the shared field lets the next Instancia call build a fresh form with a new
        ' user. The port is closed however the form closes.
        _instancia = Nothing
        CerrarPuerto()
    End Sub
#End Region


End Class
