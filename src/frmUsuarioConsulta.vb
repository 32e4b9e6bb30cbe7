' Lets the user look up and pick a resident from a grid, returning the choice in the public
' _residenteID once the form closes. On load, the form opens a connection object and runs a join
' of residents with their addresses. The result is bound through _dvLista, formatted and given an
' "Editar" button column. Clicking that button stores the row's ResidenteID and closes the form.
' Typing in txtUsuarioID filters the same view by name.
Imports System.Windows.Forms
Imports Negocio
Imports EnsambladoTag

Public Class frmUsuarioConsulta
    Private _excepcion As Exception
    Private _objetoDatos As ConexionDatos
    Private _cadenaConexion As String = ""
    Private _mensaje As String
    Private _estatusID As Integer = 0
    Private _estatusTexto As String = ""
    Private _consulta As String = ""
    Private _dataset As System.Data.DataSet
    Private _dvLista As DataView
    Private _dvListaTag As System.Data.DataView
    ''' <summary>
    ''' Result read by the caller after the form closes; it stays 0 unless an "Editar" button was
    ''' clicked.
    ''' </summary>
    Public _residenteID As Integer = 0

    Private Sub ObtenerUsuario()
        Try
            _dataset = New DataSet
            ' Nombre joins the three name parts with no separator, so a search for "Juan Perez"
            ' cannot match "JuanPerez".
            _consulta = "select R.ResidenteID,R.Activo,(R.Nombre + R.ApellidoPaterno + R.ApellidoMaterno) as Nombre,R.FechaNacimiento,R.Sexo,D.Calle,D.Exterior,D.Interior,D.Colonia,D.MunicipioID,D.Telefono,D.Email,D.Placas,D.Comprobante,D.Identificacion from residente R Inner Join Domicilio D ON R.ResidenteID=D.ResidenteID order by R.ApellidoPaterno asc"
            _dataset = _objetoDatos.ObtenerFuenteDeDatos(_consulta)
            ' The view is bound only when the data source passes the validity check; otherwise the
            ' grid stays empty.
            If _objetoDatos.EsFuenteDatosValido(_dataset) Then
                _dvLista.Table = _dataset.Tables(0)
                _dvLista.Table.TableName = "Lista"
                _dvLista.AllowDelete = False
                _dvLista.AllowEdit = False
                _dvLista.AllowNew = False
                ' The view's sort on Nombre replaces the SQL ORDER BY on ApellidoPaterno in what
                ' the grid shows.
                _dvLista.Sort = "Nombre"
                dgUsuario.DataSource = _dvLista
                Me.GenerarFormatoGrid(dgUsuario)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub GenerarFormatoGrid(grid As DataGridView)
        Try
            With grid
                .RowsDefaultCellStyle.BackColor = Color.White
                .AlternatingRowsDefaultCellStyle.BackColor = Color.SkyBlue
                .AlternatingRowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
                .DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
                ' These widths look columns up by name, so they need the query to keep those
                ' aliases.
                .Columns("Activo").Width = 55
                .Columns("Sexo").Width = 50
                .Columns("Exterior").Width = 60
                .Columns("Interior").Width = 60
            End With

            Dim dgBoton As New DataGridViewButtonColumn
            ' The column is appended after the data columns and named "btn", and that name is what
            ' ObtenerFilaGrid matches on.
            grid.Columns.Add(dgBoton)
            dgBoton.HeaderText = "Accion"
            dgBoton.Text = "Editar"
            dgBoton.Name = "btn"
            dgBoton.FlatStyle = FlatStyle.Popup
            dgBoton.ToolTipText = "Haz click"
            dgBoton.UseColumnTextForButtonValue = True

            Dim Columnas As Integer = 0
            Dim Filas As Integer = 0
            Dim Estatus As Boolean
            ' Cells of rows whose Activo value is False are painted LightCoral to mark inactive
            ' residents.
            For Columnas = 0 To grid.Columns.Count - 1
                If grid.Columns(Columnas).Name = "Activo" Then
                    For Filas = 0 To grid.Rows.Count - 1
                        If Filas >= 0 Then
                            Estatus = grid.Rows(Filas).Cells(Columnas).Value
                            If Estatus = False Then
                                grid.Rows(Filas).Cells(Columnas).Style.BackColor = Color.LightCoral
                            End If
                        End If
                    Next Filas
                End If
            Next Columnas
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ObtenerFilaGrid(proceso As String)
        Try
            Dim indice As Integer = dgUsuario.CurrentCell.RowIndex
            _residenteID = 0
            If indice >= 0 Then
                Select Case proceso
                    Case "btn"
                        ' Moving to column 0 reads ResidenteID, the first column of the query.
                        dgUsuario.CurrentCell = dgUsuario.Rows(indice).Cells(0)
                        _residenteID = dgUsuario.CurrentCell.Value
                        Me.Close()
                    Case "btnCotejo"
                    Case Else
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub frmUsuarioConsulta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The view must exist before ObtenerUsuario assigns its table and before any filter is
        ' typed.
        _dvLista = New DataView
        _dvListaTag = New System.Data.DataView
        _objetoDatos = New ConexionDatos(True, 1)
        Me.ObtenerUsuario()

    End Sub

    Private Sub dgUsuario_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgUsuario.CellClick
        If dgUsuario IsNot Nothing Then
            If dgUsuario.RowCount > 0 Then
                ' Columns 0 and 1 (ResidenteID, Activo) and the headers never trigger a lookup.
                If e.ColumnIndex >= 2 AndAlso e.RowIndex >= 0 Then
                    Dim nombreColumna As String = dgUsuario.Columns(e.ColumnIndex).Name
                    ObtenerFilaGrid(nombreColumna)
                End If
            End If
        End If
    End Sub

    Private Sub txtUsuarioID_TextChanged(sender As Object, e As EventArgs) Handles txtUsuarioID.TextChanged
        Dim _valor As String = txtUsuarioID.Text.TrimStart.TrimEnd
        ' Assigning True to RowFilter gives the expression "True", which keeps every row.
        If _valor Is String.Empty Or _valor.Length = 0 Then
            With _dvLista
                .RowFilter = True
            End With
        Else
            Dim campo As String = "Nombre"
            Dim texto As String = EscaparLike(_valor)
            ' For example, "Gar" gives Nombre LIKE '*Gar*', assuming EscaparLike returns it
            ' unchanged.
            Dim valor As String = String.Format("{0} LIKE '*{1}*'", campo, texto)
            With _dvLista
                .RowFilter = valor
            End With
        End If
    End Sub

    Private Sub PictureRegresar_Click(sender As Object, e As EventArgs) Handles PictureRegresar.Click
        ' Clearing the text raises TextChanged, which resets the filter to show all rows.
        txtUsuarioID.Text = ""
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
