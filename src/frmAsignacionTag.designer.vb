<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAsignacionTag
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAsignacionTag))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureRegresar = New System.Windows.Forms.PictureBox()
        Me.txtUsrID = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.dgUsuario = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTagID = New System.Windows.Forms.TextBox()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.lblEstatus = New System.Windows.Forms.Label()
        Me.EscuchaTags = New System.Windows.Forms.Timer(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cbotTipoTag = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBlanca = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureRegresar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureRegresar)
        Me.Panel1.Controls.Add(Me.txtUsrID)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtNombre)
        Me.Panel1.Controls.Add(Me.dgUsuario)
        Me.Panel1.Location = New System.Drawing.Point(0, 79)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(506, 286)
        Me.Panel1.TabIndex = 1
        '
        'PictureRegresar
        '
        Me.PictureRegresar.Image = CType(resources.GetObject("PictureRegresar.Image"), System.Drawing.Image)
        Me.PictureRegresar.Location = New System.Drawing.Point(424, 2)
        Me.PictureRegresar.Name = "PictureRegresar"
        Me.PictureRegresar.Size = New System.Drawing.Size(66, 28)
        Me.PictureRegresar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureRegresar.TabIndex = 4
        Me.PictureRegresar.TabStop = False
        '
        'txtUsrID
        '
        Me.txtUsrID.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsrID.Location = New System.Drawing.Point(9, 32)
        Me.txtUsrID.Name = "txtUsrID"
        Me.txtUsrID.ReadOnly = True
        Me.txtUsrID.Size = New System.Drawing.Size(98, 38)
        Me.txtUsrID.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 24)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Seleccionar Fila"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(119, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Buscar usuario:"
        '
        'txtNombre
        '
        Me.txtNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Location = New System.Drawing.Point(113, 33)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.ReadOnly = True
        Me.txtNombre.Size = New System.Drawing.Size(377, 38)
        Me.txtNombre.TabIndex = 1
        '
        'dgUsuario
        '
        Me.dgUsuario.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgUsuario.Location = New System.Drawing.Point(9, 103)
        Me.dgUsuario.Name = "dgUsuario"
        Me.dgUsuario.Size = New System.Drawing.Size(481, 161)
        Me.dgUsuario.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtTagID)
        Me.Panel2.Location = New System.Drawing.Point(512, 79)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(443, 286)
        Me.Panel2.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 25)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "CapturarTag:"
        '
        'txtTagID
        '
        Me.txtTagID.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagID.Location = New System.Drawing.Point(13, 32)
        Me.txtTagID.Name = "txtTagID"
        Me.txtTagID.ReadOnly = True
        Me.txtTagID.Size = New System.Drawing.Size(401, 38)
        Me.txtTagID.TabIndex = 1
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Location = New System.Drawing.Point(854, 380)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(101, 41)
        Me.btnCancelar.TabIndex = 4
        Me.btnCancelar.Text = "Salir"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'lblEstatus
        '
        Me.lblEstatus.AutoSize = True
        Me.lblEstatus.ForeColor = System.Drawing.Color.Firebrick
        Me.lblEstatus.Location = New System.Drawing.Point(9, 374)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Size = New System.Drawing.Size(75, 25)
        Me.lblEstatus.TabIndex = 5
        Me.lblEstatus.Text = "estatus"
        '
        'EscuchaTags
        '
        Me.EscuchaTags.Interval = 2000
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.cbotTipoTag)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(955, 68)
        Me.Panel3.TabIndex = 6
        '
        'cbotTipoTag
        '
        Me.cbotTipoTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotTipoTag.FormattingEnabled = True
        Me.cbotTipoTag.Location = New System.Drawing.Point(148, 13)
        Me.cbotTipoTag.Name = "cbotTipoTag"
        Me.cbotTipoTag.Size = New System.Drawing.Size(295, 33)
        Me.cbotTipoTag.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(165, 25)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Seleccionar Tipo:"
        '
        'btnBlanca
        '
        Me.btnBlanca.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnBlanca.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBlanca.Location = New System.Drawing.Point(735, 380)
        Me.btnBlanca.Name = "btnBlanca"
        Me.btnBlanca.Size = New System.Drawing.Size(113, 41)
        Me.btnBlanca.TabIndex = 7
        Me.btnBlanca.Text = "Buscar"
        Me.btnBlanca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBlanca.UseVisualStyleBackColor = False
        '
        'frmAsignacionTag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(955, 433)
        Me.Controls.Add(Me.btnBlanca)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.lblEstatus)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmAsignacionTag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmAsignacionTag"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureRegresar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtNombre As TextBox
    Friend WithEvents dgUsuario As DataGridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents txtTagID As TextBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents lblEstatus As Label
    Public WithEvents EscuchaTags As Timer
    Friend WithEvents Panel3 As Panel
    Friend WithEvents cbotTipoTag As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtUsrID As TextBox
    Friend WithEvents PictureRegresar As PictureBox
    Friend WithEvents btnBlanca As Button
End Class
