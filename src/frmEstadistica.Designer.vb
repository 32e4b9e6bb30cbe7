<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstadistica
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtgLista = New System.Windows.Forms.DataGridView()
        Me.lblEstadistica = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtgLista
        '
        Me.dtgLista.AllowUserToAddRows = False
        Me.dtgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgLista.Location = New System.Drawing.Point(3, 4)
        Me.dtgLista.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.dtgLista.Name = "dtgLista"
        Me.dtgLista.ReadOnly = True
        Me.dtgLista.Size = New System.Drawing.Size(971, 662)
        Me.dtgLista.TabIndex = 86
        '
        'lblEstadistica
        '
        Me.lblEstadistica.AutoSize = True
        Me.lblEstadistica.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstadistica.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEstadistica.Location = New System.Drawing.Point(16, 671)
        Me.lblEstadistica.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEstadistica.Name = "lblEstadistica"
        Me.lblEstadistica.Size = New System.Drawing.Size(103, 20)
        Me.lblEstadistica.TabIndex = 93
        Me.lblEstadistica.Text = "Estadistica"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(863, 672)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(100, 18)
        Me.LinkLabel1.TabIndex = 94
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Exportar Txt"
        '
        'frmEstadistica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(991, 702)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblEstadistica)
        Me.Controls.Add(Me.dtgLista)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "frmEstadistica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registros Tags"
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtgLista As DataGridView
    Friend WithEvents lblEstadistica As Label
    Friend WithEvents LinkLabel1 As LinkLabel
End Class
