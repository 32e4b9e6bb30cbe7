' Main MDI parent window: it shows menus by user type, expires residents on load and opens child
' forms inside itself. One constructor stores only a user name for the status bar. The other takes
' a DataSet whose first row describes the signed-in user. Its UsuarioTipoID sets which menus are
' visible, and its name columns build the title. The Load handler runs ActualizarVigencia through
' Negocio.ConexionDatos. The menu handlers read UsuarioID from the same first row and open child
' forms through their Instancia factories, parented to this window.
Imports System.Data.SqlClient

Public Class MDIPrincipal
    Private _excepcion As Exception = Nothing
    Private _mensaje As String = String.Empty
    Private _edicion As Boolean
    ''' <summary>
    ''' Every query goes through this object; the Load handler replaces it with a new instance built
    ''' with the same arguments.
    ''' </summary>
    Private _datos As New Negocio.ConexionDatos(True, 1)
    Private _dataSet As New DataSet
    Private _dataAdapter As New SqlDataAdapter
    ''' <summary>
    ''' ActualizarVigencia always overwrites this initial text before running any query.
    ''' </summary>
    Private _consulta As String = " Select * From Usuario "
    Private _usuario As String
    Private m_ChildFormNumber As Integer

    Public ReadOnly Property Usuario As String
        Get
            Return _usuario
        End Get
    End Property

    ''' <summary>
    ''' MostrarPermisos is not called here, so the menus keep their designer visibility.
    ''' _dataSetUsuario stays an empty DataSet with no tables, so the menu handlers throw on
    ''' Tables(0) and show that exception's message.
    ''' </summary>
    Public Sub New(ByVal usuario As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        _usuario = usuario

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub
    ''' <summary>
    ''' Starts as an empty DataSet, so it is never Nothing even when the string constructor is used.
    ''' </summary>
    Private _dataSetUsuario As New DataSet
    ''' <summary>
    ''' With this constructor _usuario is never set, so the Load handler puts Nothing into the
    ''' status label.
    ''' </summary>
    Public Sub New(dataSet As DataSet)
        InitializeComponent()
        Me._dataSetUsuario = dataSet
        MostrarPermisos()
    End Sub

    ''' <summary>
    ''' True only when the DataSet exists, has at least one table, and that first table has at least
    ''' one row; any exception also yields False. Later tables are not checked.
    ''' </summary>
    Private Function EsFuenteDatosValido(datSet As DataSet) As Boolean
        Try


            If (datSet Is Nothing) Then
                Return False
            End If

            If datSet.Tables.Count > 0 Then

            Else
                Return False
            End If

            If (datSet.Tables(0).Rows.Count > 0) Then

            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub MostrarPermisos()
        If Not EsFuenteDatosValido(_dataSetUsuario) Then
            Return
        End If

        ' All four role menus are hidden first, so only the Case branch below decides which ones
        ' come back. Types 2, 5 and any unlisted value leave all four hidden, and type 3 or 4
        ' shows only Residentes and Asignacion.
        mnuActivacion.Visible = False
        mnuPersonalizacion.Visible = False
        mnuResidentes.Visible = False
        mnuAsignacion.Visible = False
        Dim usuarioTipoID = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioTipoID")

        Select Case usuarioTipoID
            Case 1
                mnuActivacion.Visible = True
                mnuPersonalizacion.Visible = True
                mnuResidentes.Visible = True
                mnuAsignacion.Visible = True

            Case 2

            Case 3, 4
                mnuResidentes.Visible = True
                mnuAsignacion.Visible = True

            Case 5

            Case 8
                mnuPersonalizacion.Visible = True
            Case Else

        End Select


        ' The title is built from the same first row as the permissions, joining Nombre,
        ' ApellidoPaterno and ApellidoMaterno with single spaces.
        Me.Text = "Consulta de Padron " & Space(10) & " Sesión abierto por: " & _dataSetUsuario.Tables(0).Rows(0).Item("Nombre") & Space(1) & _dataSetUsuario.Tables(0).Rows(0).Item("ApellidoPaterno") & Space(1) & _dataSetUsuario.Tables(0).Rows(0).Item("ApellidoMaterno")
    End Sub
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dialog As New SaveFileDialog

        dialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dialog.Filter = "Archivos de texto (*.txt)|*.txt|Todos los archivos (*.*)|*.*"

        If (dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim fileName As String = dialog.FileName
        End If
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Copies the menu item's current check state onto the tool strip, so the two stay in step
        ' after each click.
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        For Each ChildForm As Form In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub MDIPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _datos = New Negocio.ConexionDatos(True, 1)
        ToolStripStatusLabel.Text = Usuario
        ' Runs on every load of this window, before the user opens any child form.
        ActualizarVigencia()
    End Sub

    ''' <summary>
    ''' Runs in two steps: a select finds residents joined to AsiganacionPadron whose Vigencia is
    ''' before today. Only if that returns at least one row does an update set Activo to 0 for the
    ''' same join. Today's date is written into the SQL text in yyyy-MM-dd form.
    ''' </summary>
    Private Sub ActualizarVigencia()
        Try

            _consulta = "Select * from Residente R Inner Join AsiganacionPadron Ap On R.ResidenteID=Ap.UsuarioID And Ap.Vigencia < '" & Now.Date.ToString("yyyy-MM-dd") & "'"
            _dataSet = New DataSet
            ' The empty DataSet made on the previous line is replaced by the one
            ' ObtenerFuenteDeDatos returns.
            _dataSet = _datos.ObtenerFuenteDeDatos(_consulta)

            If _datos.EsFuenteDatosValido(_dataSet) = True Then
                ' This uses the same join and date condition as the select above, so it
                ' deactivates exactly the rows that select found.
                _consulta = "Update R Set R.Activo=0 from Residente R Inner Join AsiganacionPadron Ap On R.ResidenteID=Ap.UsuarioID And Ap.Vigencia < '" & Now.Date.ToString("yyyy-MM-dd") & "'"

                ' Actualizar reports failure by returning an Exception instead of throwing;
                ' Nothing means the update succeeded.
                Dim exceptionAllReadyExist As Exception = _datos.Actualizar(_consulta)
                If exceptionAllReadyExist IsNot Nothing Then
                    MessageBox.Show(exceptionAllReadyExist.Message)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub mnuPersonalizacion_Click(sender As Object, e As EventArgs) Handles mnuPersonalizacion.Click
        Try
            ' The ID comes from the first row of the user DataSet and is converted to Integer. A
            ' missing table or DBNull value throws and is shown by the Catch, and zero or negative
            ' IDs are rejected. The three handlers below follow the same pattern.
            Dim usuarioID As Integer = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioID")
            If usuarioID <= 0 Then
                MessageBox.Show("Usuario no válido.")
                Exit Sub
            End If

            ' MdiParent is set before Show, so the form opens inside this window rather than as a
            ' separate top-level window.
            Dim frm As Padron.Personalizacion = Padron.Personalizacion.Instancia(usuarioID)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub mnuActivacion_Click(sender As Object, e As EventArgs) Handles mnuActivacion.Click
        Try
            Dim usuarioID As Integer = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioID")
            If usuarioID <= 0 Then
                MessageBox.Show("Usuario no válido.")
                Exit Sub
            End If

            Dim frm As Padron.frmInicializar = Padron.frmInicializar.Instancia(usuarioID)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub mnuResidentes_Click(sender As Object, e As EventArgs) Handles mnuResidentes.Click
        Try
            Dim usuarioID As Integer = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioID")
            If usuarioID <= 0 Then
                MessageBox.Show("Usuario no válido.")
                Exit Sub
            End If

            Dim frm As Padron.frmUsuario = Padron.frmUsuario.Instancia(usuarioID)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub mnuAsignacion_Click(sender As Object, e As EventArgs) Handles mnuAsignacion.Click
        Try
            Dim usuarioID As Integer = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioID")
            If usuarioID <= 0 Then
                MessageBox.Show("Usuario no válido.")
                Exit Sub
            End If

            Dim frm As Padron.frmAsignacionTag = Padron.frmAsignacionTag.Instancia(usuarioID)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub mnuSalir_Click(sender As Object, e As EventArgs) Handles mnuSalir.Click
        ' Closing the MDI parent also closes every child form it holds.
        Close()
    End Sub

    Private Sub mnuLista_Click(sender As Object, e As EventArgs)
        Try
            Dim usuarioID As Integer = _dataSetUsuario.Tables(0).Rows(0).Item("UsuarioID")
            If usuarioID <= 0 Then
                MessageBox.Show("Usuario no válido.")
                Exit Sub
            End If

            ' This form is shown modally with ShowDialog, not as an MDI child, and the validated
            ' user ID is not passed to it.
            Dim frm As New Padron.frmPadron

            frm.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub MDIPrincipal_Invalidated(sender As Object, e As InvalidateEventArgs) Handles MyBase.Invalidated

    End Sub
End Class
