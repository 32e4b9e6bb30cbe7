Imports Negocio
Imports Negocio.Entidades
Imports System.Runtime.InteropServices
Imports System.IO

Public Class frmUsuario
    'Altas de usuario y domicilio y placas.

    Public Shared Function Instancia(usuario As String) As frmUsuario
        ' Creates the form only when no instance exists, and stores usuario only then. A later
        ' call with a different usuario returns the same form and keeps the first value until
        ' FormClosing clears _instancia.
        If _instancia Is Nothing Then
            _instancia = New frmUsuario
            _usuario = usuario
        End If

        Return _instancia
    End Function

#Region "Estructuras"
    ''' <summary>
    ''' This form-level field is hidden by same-named locals in btnGuardar_Click and GuardarUsuario;
    ''' only GuardarDomicilio writes to this field.
    ''' </summary>
    Dim _excepcion As Exception = Nothing
    Private _mensaje As String = String.Empty
    ''' <summary>
    ''' True after BuscarUsuario loads an existing resident. It switches GuardarUsuario and
    ''' GuardarDomicilio from Insert to Update. limpiarResidente, btnBuscar_Click and the Finally in
    ''' GuardarDomicilio set it back to False.
    ''' </summary>
    Private _edicion As Boolean
    ''' <summary>
    ''' All queries and updates of the form go through this one connection object, built with
    ''' BaseDato:=1.
    ''' </summary>
    Private _datos As New ConexionDatos(BaseDato:=1)
    ''' <summary>
    ''' Every lookup replaces this DataSet, so it only holds the result of the most recent query.
    ''' </summary>
    Private _dataSet As New DataSet
    Private _dataAdapter As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Each method overwrites this shared query text before it runs a query, so its value means
    ''' nothing between calls.
    ''' </summary>
    Private _consulta As String = " Select * From Usuario "
    Private Shared _instancia As frmUsuario
    ''' <summary>
    ''' Shared with the singleton and written to UsrE when a resident is deactivated.
    ''' </summary>
    Private Shared _usuario As String
    Private openFD As New OpenFileDialog
    ''' <summary>
    ''' Set from a number, so the String holds "0" when no state is found.
    ''' </summary>
    Private _estadoID As String
    Private _domicilioID As Integer = 0
    ''' <summary>
    ''' Id of the resident loaded for editing; 0 while the form is in new-record mode.
    ''' </summary>
    Private _residenteID As Integer = 0
    ''' <summary>
    ''' Holds one table, "Placas", that CrearTablaPlacas builds and btnPlcas_Click fills.
    ''' </summary>
    Private _dataSetPlacas As DataSet = New DataSet
    Private EnClave As Boolean
    Private _rutaAdministracion As String
    Private _sesion As Sesion
    Public _lista As ArrayList = New ArrayList
    Dim _operacioncls As Operacion_Cls = New Operacion_Cls
#End Region

#Region "Metodos"
    'Para mover en cualquier posición en pantalla 
    Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' Passed as wParam with WM_SYSCOMMAND in moverForm.
    ''' </summary>
    Const MOUSE_MOVE As Integer = &HF012
    ''' <summary>
    ''' Win32 import used by moverForm to release the mouse capture before the move message is sent.
    ''' </summary>
    <DllImport("user32.DLL", EntryPoint:="ReleaseCapture")>
    Private Shared Sub ReleaseCapture()
    End Sub
    ''' <summary>
    ''' Win32 import that sends a message straight to the form's window handle.
    ''' </summary>
    <DllImport("user32.DLL", EntryPoint:="SendMessage")>
    Private Shared Sub SendMessage(ByVal hWnd As System.IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
    End Sub
    ''' <summary>
    ''' Called on a left-button press over the form or GroupBox1. The capture is released first so
    ''' the system command can take over the drag.
    ''' </summary>
    Private Sub moverForm()
        ReleaseCapture()
        SendMessage(Handle, WM_SYSCOMMAND, MOUSE_MOVE, 0)
    End Sub
    'Duplica las comillas simples para usar el texto dentro de una consulta
    Private Function EscaparSql(ByVal valor As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal, for example
        ' a'b becomes a''b. Nothing becomes an empty string.
        Return If(valor, String.Empty).Replace("'", "''")
    End Function
#End Region

#Region "Click"
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
    Private Sub frmUsuario_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        'Para mover en cualquier posición en pantalla
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub
    Private Sub btnBuscarDomicilio_Click(sender As Object, e As EventArgs) Handles btnBuscarDomicilio.Click
        ' A cancelled dialog returns "", which replaces any path already in the box.
        Me.txtComprobanteDomicilio.Text = buscarArchivo()
    End Sub
    Private Sub btnBuscarINE_Click(sender As Object, e As EventArgs) Handles btnBuscarINE.Click
        Me.txtComprobanteINE.Text = buscarArchivo()
    End Sub
    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim _excepcion As Exception
        ' Captured before saving because GuardarDomicilio's Finally resets _edicion, and the
        ' rollback below must know whether this was an insert.
        Dim nuevo As Boolean = Not _edicion
        ' The resident is saved first, because GuardarDomicilio links the address to
        ' Max(ResidenteID), which must already include the new row.
        _excepcion = GuardarUsuario()
        If _excepcion IsNot Nothing Then
            txtEstatus.Text = _excepcion.Message
            Exit Sub
        End If
        _excepcion = Nothing
        _excepcion = GuardarDomicilio()
        If _excepcion IsNot Nothing Then
            'Un residente nuevo cuyo domicilio no se guardó se borra, para poder guardarlo otra vez
            If nuevo Then _datos.Actualizar("Delete From Residente where ResidenteID=@residente", New SqlClient.SqlParameter("@residente", ObtenerMaxID()))
            txtEstatus.Text = _excepcion.Message
            Exit Sub
        End If
        ' Only the personal fields are cleared here; GuardarDomicilio has already cleared the
        ' address fields through limpiar on success.
        limpiarResidente(String.Empty)
        MessageBox.Show("Alta con éxito", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

    ''' <summary>
    ''' Returns the chosen path, or "" on cancel. CheckFileExists is False, so a typed name that
    ''' does not exist can come back; GuardarDomicilio copies only files that exist.
    ''' </summary>
    Private Function buscarArchivo() As String
        Dim fuente As String = ""
        With openFD
            .Title = "Selecciona un archivo."
            .Filter = "Ficheros (*.PDF)|*.PDF|Todos los ficheros (*.*)|*.*"
            .Multiselect = False
            .CheckFileExists = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                fuente = .FileName
            End If
        End With
        Return fuente
    End Function
    Private Sub SimularTab(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter (character 13) is swallowed and replaced by a Tab keystroke, which moves focus to
        ' the next control in tab order.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub LlenarMunicipio()
        Try
            ' Lists only the municipalities of the state of the first Carril row, the same state
            ' that ObtenerEstadoID saves.
            _consulta = "select MunicipioID,Municipio From Municipio where EstadoID In (select Top 1 EstadoID From Carril)"
            _dataSet = New DataSet
            _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
            ' With no rows the combo stays unbound. Its SelectedValue then gives Nothing, and
            ' GuardarDomicilio rejects it as "municipio vació."
            If Not _datos.EsFuenteDatosValido(_dataSet) Then
                Exit Sub
            End If
            Me.cboMunicipio.DataSource = _dataSet.Tables(0)
            Me.cboMunicipio.DisplayMember = "Municipio"
            Me.cboMunicipio.ValueMember = "MunicipioID"
            Me.cboMunicipio.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub LlenarTipoUsuario()
        Try
            ' Only active user types, sorted by description; the first one is preselected below.
            _consulta = "select UsuarioTipoID,Descripcion from UsuarioTipo where Activo=1 order by Descripcion"
            _dataSet = New DataSet
            _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
            If Not _datos.EsFuenteDatosValido(_dataSet) Then
                Exit Sub
            End If
            Me.cboTipoUsuario.DataSource = _dataSet.Tables(0)
            Me.cboTipoUsuario.DisplayMember = "Descripcion"
            Me.cboTipoUsuario.ValueMember = "UsuarioTipoID"
            Me.cboTipoUsuario.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Function ObtenerEstadoID() As String
        ' This is the fallback value returned when Carril has no rows or the query throws.
        _estadoID = 0
        Try
            _consulta = "select Top 1 EstadoID From Carril"
            _dataSet = New DataSet
            _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
            If Not _datos.EsFuenteDatosValido(_dataSet) Then Return _estadoID
            ' Only the first row's EstadoID is used, trimmed of spaces.
            _estadoID = _dataSet.Tables(0).Rows(0)("EstadoID").ToString().Trim
            Return _estadoID
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return _estadoID

        End Try
    End Function
    ''' <summary>
    ''' Returns whatever maximo holds after _datos.Maximo, whether or not that call reports an error
    ''' object; 0 if an exception is caught.
    ''' </summary>
    Private Function ObtenerMaxID() As Integer
        Dim maximo As Integer = 0
        Try
            'verificar el max ResidenteID
            _consulta = "select Max(ResidenteID) as Residente From residente"
            If _datos.Maximo(_consulta, maximo) IsNot Nothing Then
                Return maximo
            End If
            Return maximo
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return maximo
        End Try
    End Function
    ''' <summary>
    ''' Clears the address section. The numeric fields go to 0, and the plate table is rebuilt,
    ''' which drops any plates added before.
    ''' </summary>
    Private Sub limpiar(ByVal limpiar As String)
        Me.txtCalle.Text = limpiar
        Me.NumericInterior.Value = 0
        Me.NumericExterior.Value = 0
        Me.txtColonia.Text = limpiar
        Me.txtTelefono.Text = limpiar
        Me.txtEmail.Text = limpiar
        Me.txtPlacas.Text = limpiar
        CrearTablaPlacas()
        Me.txtComprobanteDomicilio.Text = limpiar
        Me.txtComprobanteINE.Text = limpiar
    End Sub

    ''' <summary>
    ''' Clears the personal data and puts the form back in new-record mode; focus goes to txtNombre
    ''' so the next entry can start.
    ''' </summary>
    Private Sub limpiarResidente(ByVal limpiar As String)
        Me.txtNombre.Text = limpiar
        Me.txtNombre.Focus()
        Me.txtPaterno.Text = limpiar
        Me.txtMaterno.Text = limpiar
        Me.txtFechaNacimiento.Text = limpiar
        Me.cboSexo.SelectedIndex = 0
        Me.cboResidenteActivo.SelectedIndex = 0
        _edicion = False
        _residenteID = 0
    End Sub
    ''' <summary>
    ''' Returns the failure as an Exception instead of throwing it. Validation errors are thrown
    ''' inside the Try only to reach the Catch; Nothing means success.
    ''' </summary>
    Public Function GuardarUsuario() As Exception
        Try
            'valida que lleno los campos
            If Me.txtNombre.Text.Length <= 0 Or Me.txtPaterno.Text.Length <= 0 Or Me.txtMaterno.Text.Length <= 0 Then
                Me.txtEstatus.Text = "Campos vaciós."
                Throw New Exception(Me.txtEstatus.Text)
            End If
            'Verifica si estaas seguro registrar el usuario
            If Not _edicion Then
                'Verifica si ya existe en la base
                _consulta = "select * from Residente where Nombre='" & EscaparSql(txtNombre.Text) & "' and ApellidoPaterno='" & EscaparSql(txtPaterno.Text) & "' and ApellidoMaterno='" & EscaparSql(txtMaterno.Text) & "'"
                ' The duplicate check runs only for new residents. Any row that matches all three
                ' names exactly rejects the insert.
                _dataSet = New DataSet
                _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
                If _datos.EsFuenteDatosValido(_dataSet) Then
                    Me.txtEstatus.Text = "El residente ya éxiste en la base de datos."
                    Throw New Exception(Me.txtEstatus.Text)
                End If
                _dataSet.Clear()
            End If
            ' Only the exact text "SI" counts as active (1); any other selection saves 0.
            Dim esActivo As Integer = 0
            If Me.cboResidenteActivo.Text = "SI" Then
                esActivo = 1
            End If
            'insert into residente
            _consulta = "Insert Into Residente(Nombre,ApellidoPaterno,ApellidoMaterno,FechaNacimiento,Sexo,UsuarioTipoID,Activo) Values(" &
                                       "'" & EscaparSql(Me.txtNombre.Text) & "'," &
                                       "'" & EscaparSql(Me.txtPaterno.Text) & "'," &
                                       "'" & EscaparSql(Me.txtMaterno.Text) & "'," &
                                       "'" & Me.txtFechaNacimiento.Text & "'," &
                                       "'" & Me.cboSexo.Text & "'," &
                                       "" & Me.cboTipoUsuario.SelectedValue & "," &
                                       esActivo & ")"
            ' The Insert text is built first and then replaced by an Update when editing. The
            ' Update targets _residenteID, so BuscarUsuario must have set it.
            If _edicion Then
                _consulta = "Update Residente Set Activo=" & esActivo & ", Nombre='" & EscaparSql(Me.txtNombre.Text) & "',ApellidoPaterno='" & EscaparSql(Me.txtPaterno.Text) &
                    "',ApellidoMaterno='" & EscaparSql(txtMaterno.Text) & "',FechaNacimiento='" & txtFechaNacimiento.Text & "',Sexo='" & Me.cboSexo.Text &
                     "',UsuarioTipoID='" & Me.cboTipoUsuario.SelectedValue & "' where ResidenteID =" & _residenteID
            End If
            ' Runs whichever statement is now in _consulta.
            Dim _excepcion As Exception = _datos.Actualizar(_consulta)
            If _excepcion IsNot Nothing Then
                Me.txtEstatus.Text = _excepcion.Message
                Throw New Exception(_excepcion.Message)
            End If
            ' Deactivating an existing resident also updates its assignment rows, matched by
            ' UsuarioID = _residenteID. These rows get a fixed Vigencia and the operator in UsrE.
            If _edicion And esActivo = 0 Then
                _dataSet = New DataSet
                _consulta = "Select * From Peaje_TKZ_Padron..AsiganacionPadron Where UsuarioID =" & _residenteID
                _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
                If _datos.EsFuenteDatosValido(_dataSet) Then
                    _consulta = "Update Peaje_TKZ_Padron..AsiganacionPadron Set Vigencia='2000-01-01',UsrE='" & EscaparSql(_usuario) & "' where UsuarioID=" & _residenteID
                    _excepcion = _datos.Actualizar(_consulta)
                    If _excepcion IsNot Nothing Then
                        ' A failure here only warns; the resident update has already been applied
                        ' and the method still returns success.
                        MessageBox.Show("No se actualizó la tabla de asignación de padrón.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            Return Nothing
        Catch ex As Exception
            Return ex
        End Try
    End Function
    'Inserta el domicilio del usuario
    Private Function GuardarDomicilio() As Exception
        'obtener todos los campos
        Dim calle As String = Me.txtCalle.Text
        ' The Decimal value becomes text, for example 12 gives "12".
        Dim interior As String = Me.NumericInterior.Value
        Dim exterior As String = Me.NumericExterior.Value
        Dim colonia As String = Me.txtColonia.Text
        ' Runs the state query again on each save, and gets "0" if it fails.
        Dim estadoID As String = ObtenerEstadoID()
        Dim municipioID As String = Me.cboMunicipio.SelectedValue
        Dim telefono As String = Me.txtTelefono.Text
        Dim email As String = Me.txtEmail.Text
        Dim placas As String = Me.txtPlacas.Text
        Dim comprobante As String = Me.txtComprobanteDomicilio.Text
        Dim identificacion As String = Me.txtComprobanteINE.Text
        Dim activo As Integer = 1
        Dim maximo As Integer = 0
        'verificar el max ResidenteID
        _consulta = "select Max(ResidenteID) as Residente From residente"
        ' After GuardarUsuario inserted a resident, this maximum is taken as its id. For example,
        ' if the maximum was 41 before the insert, the address is saved with ResidenteID '42'.
        Dim error_ As Exception = _datos.Maximo(_consulta, maximo)
        Dim textError As String = ""
        'validar si los campos se encuentran correctos
        If error_ IsNot Nothing Then
            textError = "Clave de usuario vacio."
        ElseIf String.IsNullOrEmpty(calle) Then
            textError = "Calle vacio"
        ElseIf String.IsNullOrEmpty(interior) Then
            textError = "número interior vació."
        ElseIf String.IsNullOrEmpty(colonia) Then
            textError = "colonia vació."
        ElseIf String.IsNullOrEmpty(municipioID) Then
            textError = "municipio vació."
        ElseIf String.IsNullOrEmpty(placas) Then
            textError = "placas vació."
        End If
        If Not String.IsNullOrEmpty(textError) Then
            ' Returns before the Try, so the Finally does not run and _edicion keeps its value. A
            ' failed edit can then be retried as an Update.
            Return New Exception(textError)
        End If
        ' Resets the field only; the local estadoID has already captured the value for this
        ' statement.
        _estadoID = 0
        Try
            ' In edit mode the address row is updated by ResidenteID, and every value is written
            ' as a quoted literal.
            If _edicion Then
                _consulta =
                    "Update Domicilio Set Calle='" & EscaparSql(calle) & "',Exterior='" & exterior & "',Interior='" & interior & "',Colonia='" &
                        EscaparSql(colonia) & "',EstadoID='" & estadoID & "',MunicipioID='" & municipioID & "',Telefono='" & EscaparSql(telefono) & "',Email='" &
                        EscaparSql(email) & "',Placas='" & EscaparSql(placas) & "',Comprobante='" & EscaparSql(comprobante) & "',Identificacion='" & EscaparSql(identificacion) & "',Activo=" &
                        activo & " where ResidenteID='" & CStr(_residenteID) & "'"
            Else
                ' A new address is linked to maximo and always saved with Activo 1.
                _consulta = "Insert into Domicilio (ResidenteID,Calle,Exterior,Interior,Colonia,EstadoID,MunicipioID,Telefono,Email,Placas,Comprobante,Identificacion,Activo) Values ( '" & CStr(maximo) & "','" & EscaparSql(calle) & "','" &
                exterior & "','" & interior & "','" & EscaparSql(colonia) & "','" & estadoID & "','" & municipioID & "','" & EscaparSql(telefono) & "','" & EscaparSql(email) & "','" & EscaparSql(placas) & "','" &
                EscaparSql(comprobante) & "','" & EscaparSql(identificacion) & "'," & 1 & ")"
            End If

            ' This assigns the form-level _excepcion field, not a local one.
            _excepcion = _datos.Actualizar(_consulta)
            If _excepcion IsNot Nothing Then
                Throw New Exception(_excepcion.Message)
            End If
            'Copiar el documento al disco C:/Comprobante/, si se eligió uno que existe
            Dim itemDirectory As String = "C:\Comprobante\"

            ' Copies only when the text names an existing file. Only the file name is kept under
            ' the fixed folder on drive C, and True overwrites a file of the same name there.
            If File.Exists(Me.txtComprobanteDomicilio.Text) Then
                Dim fi1 As New FileInfo(Me.txtComprobanteDomicilio.Text)
                My.Computer.FileSystem.CopyFile(Me.txtComprobanteDomicilio.Text, Path.Combine(itemDirectory, fi1.Name), True)
            End If
            If File.Exists(Me.txtComprobanteINE.Text) Then
                Dim fi1 As New FileInfo(Me.txtComprobanteINE.Text)
                My.Computer.FileSystem.CopyFile(Me.txtComprobanteINE.Text, Path.Combine(itemDirectory, fi1.Name), True)
            End If

            ' Address fields are cleared only after the database write and the copies succeed.
            limpiar(String.Empty)
            Return Nothing
        Catch ex As Exception
            Return ex
        Finally
            ' Runs on success and after any caught exception, so each save attempt that passes
            ' validation leaves the form in new-record mode.
            _edicion = False
            _domicilioID = 0
        End Try
    End Function

    ''' <summary>
    ''' Builds a fresh DataSet with one "Placas" table of two string columns and replaces the old
    ''' one. Plate rows therefore build up only between calls.
    ''' </summary>
    Public Sub CrearTablaPlacas()
        _dataSetPlacas = New DataSet
        _dataSetPlacas.Tables.Add("Placas")
        _dataSetPlacas.Tables("Placas").Columns.Add("Placa")
        _dataSetPlacas.Tables("Placas").Columns("Placa").DataType = System.Type.GetType("System.String")
        _dataSetPlacas.Tables("Placas").Columns.Add("Observacion")
        _dataSetPlacas.Tables("Placas").Columns("Observacion").DataType = System.Type.GetType("System.String")
    End Sub

#Region "ObtenerFoco"
    'Sub que se ejecuta cuando el control obtiene el foco
    Private Sub ObtenerFoco(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Assumes the sender is a TextBox; the cast fails for any other control.
        Dim texto As TextBox
        texto = CType(sender, TextBox)
        texto.BackColor = System.Drawing.Color.LightGoldenrodYellow
    End Sub
    'Sub que se ejecuta cuando el control pierde el foco
    Private Sub PerderFoco(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim texto As TextBox
        texto = CType(sender, TextBox)
        texto.BackColor = System.Drawing.Color.White
    End Sub
#End Region

    ''' <summary>
    ''' The combos are filled and the plate table is created on load, before any save or search can
    ''' use them.
    ''' </summary>
    Private Sub frmUsuario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.cboSexo.SelectedIndex = 0
        Me.cboResidenteActivo.SelectedIndex = 0
        LlenarMunicipio()
        LlenarTipoUsuario()
        CrearTablaPlacas()
    End Sub

    Private Sub frmUsuario_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the singleton lets the next Instancia call build a new form and store a new
        ' usuario.
        _instancia = Nothing
    End Sub

#Region "KeyPress"
    Private Sub txtNombre_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNombre.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtPaterno_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPaterno.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtMaterno_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMaterno.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtFechaNacimiento_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFechaNacimiento.KeyPress
        SimularTab(e)
    End Sub
    Private Sub cboSexo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboSexo.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtCalle_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCalle.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtColonia_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtColonia.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtTelefono_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTelefono.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtPlacas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPlacas.KeyPress
        SimularTab(e)
    End Sub
    Private Sub NumericExterior_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NumericExterior.KeyPress
        SimularTab(e)
    End Sub
    Private Sub NumericInterior_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NumericInterior.KeyPress
        SimularTab(e)
    End Sub
    Private Sub cboMunicipio_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMunicipio.KeyPress
        SimularTab(e)
    End Sub
    Private Sub txtEmail_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEmail.KeyPress
        SimularTab(e)
    End Sub
    Private Sub cboTipoUsuario_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboTipoUsuario.KeyPress
        SimularTab(e)
    End Sub
#End Region

    ''' <summary>
    ''' Opens the plate dialog modally and reads its placas after Dispose. Nothing is taken to mean
    ''' the list had repeated plates.
    ''' </summary>
    Private Sub btnPlcas_Click(sender As Object, e As EventArgs) Handles btnPlcas.Click
        Dim _frmPlacas As New frmPlcas
        _frmPlacas.ShowDialog()
        _frmPlacas.Dispose()
        If _frmPlacas.placas Is Nothing Then
            MessageBox.Show("Lista de placas repetidas", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return

        End If
        Dim kv As KeyValuePair(Of String, String)
        ' Each key/value pair becomes a Placa/Observacion row. Rows are added to those already in
        ' the table, so pressing the button twice keeps both batches.
        For Each kv In _frmPlacas.placas
            Dim itemRow As DataRow = _dataSetPlacas.Tables(0).NewRow
            itemRow("Placa") = kv.Key
            itemRow("Observacion") = kv.Value
            _dataSetPlacas.Tables(0).Rows.Add(itemRow)
        Next
        'mostrar placas
        If Not _datos.EsFuenteDatosValido(_dataSetPlacas) Then Return
        ' Rebuilds the text from every row in the table, separated by commas; for example, rows A,
        ' B and C give "A,B,C".
        Me.txtPlacas.Text = String.Empty
        Dim cont As Byte = _dataSetPlacas.Tables(0).Rows.Count
        Dim indicador As Integer = 0
        For Each row As DataRow In _dataSetPlacas.Tables(0).Rows
            indicador += 1
            Me.txtPlacas.Text = Me.txtPlacas.Text & row("Placa").ToString()
            ' A comma goes after every plate except the last one, whose position equals the row
            ' count cont.
            If indicador < cont Then
                Me.txtPlacas.Text = Me.txtPlacas.Text & ","
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses an inner join, so a resident without an address row is reported as not found. Top 1
    ''' means the loop below runs at most once.
    ''' </summary>
    Private Sub BuscarUsuario(usuarioID As Integer)
        Try
            _consulta = "select top 1 R.ResidenteID,R.Nombre, R.ApellidoPaterno, R.ApellidoMaterno,R.FechaNacimiento,R.Sexo,R.UsuarioTipoID,D.Calle,D.Exterior,D.Interior,D.Colonia,D.MunicipioID,D.Telefono,D.Email,D.Placas,D.Comprobante,D.Identificacion,R.Activo from residente R Inner Join Domicilio D ON R.ResidenteID=D.ResidenteID where R.ResidenteID=" & usuarioID & " order by R.ApellidoPaterno asc"
            _dataSet = New DataSet
            _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)
            If Not _datos.EsFuenteDatosValido(_dataSet) Then
                MessageBox.Show("Usuario no encontrado.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'realizar el ciclo para mostrar los datos
            For Each row As DataRow In _dataSet.Tables(0).Rows
                Me.txtNombre.Text = row("Nombre").ToString
                Me.txtPaterno.Text = row("ApellidoPaterno").ToString
                Me.txtMaterno.Text = row("ApellidoMaterno").ToString
                Me.txtFechaNacimiento.Text = row("FechaNacimiento").ToString
                Me.cboSexo.Text = row("Sexo").ToString
                Me.txtCalle.Text = row("Calle").ToString()
                ' The text from the row is turned into the control's Decimal value when assigned.
                Me.NumericExterior.Value = row("Exterior").ToString()
                Me.NumericInterior.Value = row("Interior").ToString()
                Me.txtColonia.Text = row("Colonia").ToString()
                Me.cboMunicipio.SelectedValue = row("MunicipioID").ToString
                Me.txtTelefono.Text = row("Telefono").ToString
                Me.txtEmail.Text = row("Email").ToString
                Me.cboTipoUsuario.SelectedValue = row("UsuarioTipoID").ToString
                Me.txtPlacas.Text = row("Placas").ToString()
                Me.txtComprobanteDomicilio.Text = row("Comprobante").ToString()
                Me.txtComprobanteINE.Text = row("Identificacion").ToString()
                ' An active resident selects item 0 and an inactive one selects item 1. A value
                ' that Boolean.Parse rejects jumps to the Catch.
                If Boolean.Parse(row("Activo")) Then
                    Me.cboResidenteActivo.SelectedIndex = 0
                Else
                    Me.cboResidenteActivo.SelectedIndex = 1
                End If
            Next
            ' Edit mode is switched on only after every field has loaded. If loading fails, the
            ' Catch leaves the fields partly filled with _edicion False.
            _edicion = True
            _residenteID = usuarioID
        Catch ex As Exception
            _edicion = False
            MessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ' Metodo para mover el formulario
    Private Sub GroupBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles GroupBox1.MouseDown
        'Para mover en cualquier posición en pantalla
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    ''' <summary>
    ''' Resets to new-record mode before searching. A search that returns _residenteID 0 exits and
    ''' leaves the fields as they are.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        _edicion = False
        _residenteID = 0
        Dim frm As New frmUsuarioConsulta
        frm.ShowDialog()
        frm.Dispose()
        If frm._residenteID = 0 Then Exit Sub
        ' The chosen id is read from the dialog after Dispose and loaded into the form in edit
        ' mode.
        BuscarUsuario(frm._residenteID)
    End Sub

#Region "GotFocusLostFocus"
    ''' <summary>
    ''' These handler pairs highlight only the seven text boxes wired below while they have focus.
    ''' </summary>
    Private Sub txtNombre_GotFocus(sender As Object, e As EventArgs) Handles txtNombre.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtNombre_LostFocus(sender As Object, e As EventArgs) Handles txtNombre.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtPaterno_GotFocus(sender As Object, e As EventArgs) Handles txtPaterno.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtPaterno_LostFocus(sender As Object, e As EventArgs) Handles txtPaterno.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtMaterno_GotFocus(sender As Object, e As EventArgs) Handles txtMaterno.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtMaterno_LostFocus(sender As Object, e As EventArgs) Handles txtMaterno.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtCalle_GotFocus(sender As Object, e As EventArgs) Handles txtCalle.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtCalle_LostFocus(sender As Object, e As EventArgs) Handles txtCalle.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtColonia_GotFocus(sender As Object, e As EventArgs) Handles txtColonia.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtColonia_LostFocus(sender As Object, e As EventArgs) Handles txtColonia.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtTelefono_GotFocus(sender As Object, e As EventArgs) Handles txtTelefono.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtTelefono_LostFocus(sender As Object, e As EventArgs) Handles txtTelefono.LostFocus
        PerderFoco(sender, e)
    End Sub

    Private Sub txtEmail_GotFocus(sender As Object, e As EventArgs) Handles txtEmail.GotFocus
        ObtenerFoco(sender, e)
    End Sub

    Private Sub txtEmail_LostFocus(sender As Object, e As EventArgs) Handles txtEmail.LostFocus
        PerderFoco(sender, e)
    End Sub
#End Region

    Private Sub txtFechaNacimiento_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles txtFechaNacimiento.MaskInputRejected
    End Sub
End Class
