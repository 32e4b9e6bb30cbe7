' Shows residents' tag assignments in two grids: dgUsuario holds those whose Vigencia is today or
' later, and dgUsuarioNegra holds those already past. On load the form creates both DataViews and
' a ConexionDatos, then fills each grid from a query whose first table becomes the table behind
' that grid's view. Each search box narrows its view to rows whose joined name contains the typed
' text. The Editar button on an expired row checks that the row's resident is still active, stores
' the tag ID, resident ID and name in the public fields, and closes the form.
Imports Negocio

Public Class frmPadron
#Region "Declaraciones"
    Private _excepcion As Exception
    Dim _objetoDatos As ConexionDatos
    Dim _cadenaConexion As String = ""
    Dim _mensaje As String
    Dim _estatusID As Integer = 0
    Dim _estatusTexto As String = ""
    Dim _consulta As String = ""
    Dim _dataSet As DataSet
    Dim _dataSetListaNegra As DataSet
    ''' <summary>
    ''' Created in frmPadron_Load before either list is loaded. The load methods only assign a table
    ''' to this view, so without it they would fail on a null reference.
    ''' </summary>
    Dim _dvLista As DataView
    Dim _dvListaNegra As DataView
    ''' <summary>
    ''' These three are reset on every Editar click and keep their values after Close. They are
    ''' nonzero only when an active resident was found.
    ''' </summary>
    Public _tagIDEdicion As Long = 0
    Public _residenteIDEdicion As Long
    Public _nombre As String = ""
#End Region

#Region "Metodos"

    Private Sub ObtenerListaNegra()
        Try
            dgUsuarioNegra.DataSource = Nothing
            Dim _fechaActual As Date = Now.Date
            _dataSetListaNegra = New DataSet
            ' Compares Vigencia with today's date as yyyy-MM-dd text. If today is day D, a tag
            ' valid through D-1 lands here, while one valid through D stays in the white list. The
            ' name parts are joined without spaces, so "Ana", "Lopez" and "Ruiz" become
            ' "AnaLopezRuiz".
            _consulta = "select Ap.TagID,Us.ResidenteID,Us.Nombre+Us.ApellidoPaterno+Us.ApellidoMaterno as Nombre, Tg.Descripcion,Ap.Vigencia from AsiganacionPadron Ap Inner Join TipoTag Tg On Ap.TipoTagID=Tg.TipoTagID Inner Join Residente Us On Ap.UsuarioID=Us.ResidenteID where Ap.Vigencia < '" & _fechaActual.ToString("yyyy-MM-dd") & "' order by 1"
            _dataSetListaNegra = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If _objetoDatos.EsFuenteDatosValido(_dataSetListaNegra) Then
                ' The view is reused across loads, so only its table is swapped. Sorting by Nombre
                ' replaces the TagID order given by the query.
                _dvListaNegra.Table = _dataSetListaNegra.Tables(0)
                _dvListaNegra.Table.TableName = "ListaNegra"
                _dvListaNegra.AllowDelete = False
                _dvListaNegra.AllowEdit = False
                _dvListaNegra.AllowNew = False
                _dvListaNegra.Sort = "Nombre"
                dgUsuarioNegra.DataSource = _dvListaNegra
                ' Adds the "btn" column after binding.
                GenerarFormatoGridListaNegra(dgUsuarioNegra)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ObtenerListaBlanca()
        Try
            dgUsuario.DataSource = Nothing
            Dim _fechaActual As Date = Now.Date
            _dataSet = New DataSet
            ' Uses >= against the same date, so each assignment falls in exactly one of the two
            ' lists.
            _consulta = "select Ap.TagID,Us.ResidenteID,Us.Nombre+Us.ApellidoPaterno+Us.ApellidoMaterno as Nombre, Tg.Descripcion,Ap.Vigencia from AsiganacionPadron Ap Inner Join TipoTag Tg On Ap.TipoTagID=Tg.TipoTagID Inner Join Residente Us On Ap.UsuarioID=Us.ResidenteID where Ap.Vigencia >='" & _fechaActual.ToString("yyyy-MM-dd") & "' order by 1"
            _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            If _objetoDatos.EsFuenteDatosValido(_dataSet) Then
                _dvLista.Table = _dataSet.Tables(0)
                _dvLista.Table.TableName = "Lista"
                _dvLista.AllowDelete = False
                _dvLista.AllowEdit = False
                _dvLista.AllowNew = False
                _dvLista.Sort = "Nombre"
                dgUsuario.DataSource = _dvLista
                ' dgUsuario is named "dgUsuario", so this call only sets the colours and fonts and
                ' adds no button column.
                GenerarFormatoGrid(dgUsuario)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the row styles and, for any grid not named dgUsuario, appends the "btn" Editar column.
    ''' The cell-click handler uses that column's name to pick the action.
    ''' </summary>
    Private Sub GenerarFormatoGridListaNegra(ByVal grid As DataGridView)
        Try
            With grid
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = Color.SkyBlue
                .AlternatingRowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
                .DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
            End With
            ' Only the blank-list grid skips the button, so the expired list is the only one with
            ' Editar.
            If grid.Name = "dgUsuario" Then
                Return
            End If
            Dim _button As New DataGridViewButtonColumn()
            grid.Columns.Add(_button)
            _button.HeaderText = "Accion"
            _button.Text = "Editar"
            _button.Name = "btn"
            _button.FlatStyle = FlatStyle.Popup
            _button.ToolTipText = "Haz click"
            ' Makes every cell show "Editar" without needing a bound value.
            _button.UseColumnTextForButtonValue = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub GenerarFormatoGrid(ByVal grid As DataGridView)
        Try
            With grid
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = Color.SkyBlue
                .AlternatingRowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
                .DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
            End With
            If grid.Name = "dgUsuario" Then
                Return
            End If
            Dim button As New DataGridViewButtonColumn()

            grid.Columns.Add(button)
            button.HeaderText = "Accion"
            button.Text = "Editar"
            button.Name = "btn"
            button.FlatStyle = FlatStyle.Popup
            button.ToolTipText = "Haz click"
            button.UseColumnTextForButtonValue = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the clicked column's name. Only "btn" does anything, "btnCotejo" is an empty
    ''' branch, and any other column falls through.
    ''' </summary>
    Private Sub ObtenerFilaGridListaNegra(ByVal proceso As String)
        Try
            Dim indice As Integer = dgUsuarioNegra.CurrentCell.RowIndex
            _tagIDEdicion = 0
            _residenteIDEdicion = 0
            _nombre = ""
            If indice >= 0 Then
                Select Case proceso
                    Case "btn"
                        ' The columns are read by the names the query gives them.
                        dgUsuarioNegra.CurrentCell = dgUsuarioNegra.Rows(indice).Cells("TagID")
                        _tagIDEdicion = dgUsuarioNegra.CurrentCell.Value
                        dgUsuarioNegra.CurrentCell = dgUsuarioNegra.Rows(indice).Cells("ResidenteID")
                        _residenteIDEdicion = dgUsuarioNegra.CurrentCell.Value

                        ' A resident that is missing, or whose Activo is not 1, returns no rows,
                        ' and that leads to the warning below.
                        _consulta = "select * from Residente where ResidenteID=" & _residenteIDEdicion & " and Activo=1"

                        _dataSet = New DataSet
                        _dataSet = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
                        If _objetoDatos.EsFuenteDatosValido(_dataSet) = False Then
                            MessageBox.Show("El residente asociado al Tag está dado de baja. Favor de activarlo para continuar..", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' Clears the IDs so nothing reading the public fields after this sees
                            ' a half-filled edit. The form stays open.
                            _tagIDEdicion = 0
                            _residenteIDEdicion = 0
                            Return
                        End If

                        ' Joined with no separators, in the same way as the Nombre column built by
                        ' the list queries.
                        _nombre = _dataSet.Tables(0).Rows(0).Item("Nombre") & _dataSet.Tables(0).Rows(0).Item("ApellidoPaterno") & _dataSet.Tables(0).Rows(0).Item("ApellidoMaterno")
                        Close()
                    Case "btnCotejo"
                End Select
            End If
        Catch ex As Exception
            ' Shows the full exception text, stack included, unlike the other handlers, which show
            ' only the message.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub frmPadron_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _dvLista = New DataView
        _dvListaNegra = New DataView
        ' The connection must exist before the two loads, since both query through it.
        _objetoDatos = New ConexionDatos(True, 1)
        ObtenerListaBlanca()
        ObtenerListaNegra()

    End Sub

    Private Sub txtUsuarioID_TextChanged(sender As Object, e As EventArgs) Handles txtUsuarioID.TextChanged
        ' Trimming means a box holding only spaces clears the filter instead of matching spaces.
        Dim _filtro As String = Me.txtUsuarioID.Text.TrimStart.TrimEnd
        If _filtro = String.Empty Or _filtro.Length = 0 Then
            With _dvLista
                ' CStr(True) gives "True", an expression every row satisfies, so all rows show
                ' again.
                .RowFilter = CStr(True)
            End With
        Else
            ' The * on both sides makes this a substring match. Brackets make [, ], * and % literal,
            ' and single quotes are doubled so a name like O'Neil stays inside the literal.
            Dim _expresion As String = String.Format("{0} LIKE '*{1}*'", "Nombre", EscaparLike(_filtro))
            With _dvLista
                .RowFilter = _expresion
            End With
        End If
    End Sub

    Private Sub PictureRegresar_Click(sender As Object, e As EventArgs) Handles PictureRegresar.Click
        ' Emptying the box raises TextChanged, which resets the white-list filter.
        Me.txtUsuarioID.Text = ""
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same filtering as txtUsuarioID_TextChanged, applied to the expired list's view.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Dim _filtro As String = Me.TextBox1.Text.TrimStart.TrimEnd
        If _filtro = String.Empty Or _filtro.Length = 0 Then
            With _dvListaNegra
                .RowFilter = CStr(True)
            End With
        Else
            Dim _expresion As String = String.Format("{0} LIKE '*{1}*'", "Nombre", EscaparLike(_filtro))
            With _dvListaNegra
                .RowFilter = _expresion
            End With
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Clearing the text restores every expired row through TextBox1_TextChanged.
        Me.TextBox1.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Only clicks on a row's "btn" cell do anything, not on its header. The row comes from
    ''' CurrentCell, not from the event arguments.
    ''' </summary>
    Private Sub dgUsuarioNegra_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgUsuarioNegra.CellClick
        Try
            If dgUsuarioNegra Is Nothing Then
                Return
            End If
            If dgUsuarioNegra.RowCount <= 0 Then
                Return
            End If
            ' A negative column index means the row header was clicked, and a negative row index
            ' means the column header was.
            If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then
                Return
            End If
            ' Each column name comes from the query's column names or from "btn", so only the
            ' button column reaches the edit branch.
            Dim nombre As String = dgUsuarioNegra.Columns(e.ColumnIndex).Name
            Call ObtenerFilaGridListaNegra(nombre)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
