<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlcas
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAgregar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtObservacion2 = New System.Windows.Forms.TextBox()
        Me.txtObservacion1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtObservacion3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPlacas2 = New System.Windows.Forms.TextBox()
        Me.txtPlacas1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPlacas3 = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btnCancelar)
        Me.Panel1.Controls.Add(Me.btnAgregar)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtObservacion2)
        Me.Panel1.Controls.Add(Me.txtObservacion1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtObservacion3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtPlacas2)
        Me.Panel1.Controls.Add(Me.txtPlacas1)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.txtPlacas3)
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(805, 264)
        Me.Panel1.TabIndex = 4
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(536, 195)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(128, 55)
        Me.btnCancelar.TabIndex = 8
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'btnAgregar
        '
        Me.btnAgregar.BackColor = System.Drawing.Color.Green
        Me.btnAgregar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAgregar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregar.Location = New System.Drawing.Point(670, 195)
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(128, 55)
        Me.btnAgregar.TabIndex = 7
        Me.btnAgregar.Text = "Agregar"
        Me.btnAgregar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(336, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 29)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Descripcion:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(336, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 29)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Descripcion:"
        '
        'txtObservacion2
        '
        Me.txtObservacion2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacion2.Location = New System.Drawing.Point(489, 63)
        Me.txtObservacion2.MaxLength = 50
        Me.txtObservacion2.Multiline = True
        Me.txtObservacion2.Name = "txtObservacion2"
        Me.txtObservacion2.Size = New System.Drawing.Size(309, 49)
        Me.txtObservacion2.TabIndex = 4
        '
        'txtObservacion1
        '
        Me.txtObservacion1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacion1.Location = New System.Drawing.Point(489, 8)
        Me.txtObservacion1.MaxLength = 50
        Me.txtObservacion1.Multiline = True
        Me.txtObservacion1.Name = "txtObservacion1"
        Me.txtObservacion1.Size = New System.Drawing.Size(309, 49)
        Me.txtObservacion1.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(336, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 29)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Descripcion:"
        '
        'txtObservacion3
        '
        Me.txtObservacion3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacion3.Location = New System.Drawing.Point(489, 118)
        Me.txtObservacion3.MaxLength = 50
        Me.txtObservacion3.Multiline = True
        Me.txtObservacion3.Name = "txtObservacion3"
        Me.txtObservacion3.Size = New System.Drawing.Size(309, 49)
        Me.txtObservacion3.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-2, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 29)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Placa3:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 29)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Placa2:"
        '
        'txtPlacas2
        '
        Me.txtPlacas2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPlacas2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlacas2.Location = New System.Drawing.Point(111, 63)
        Me.txtPlacas2.MaxLength = 20
        Me.txtPlacas2.Multiline = True
        Me.txtPlacas2.Name = "txtPlacas2"
        Me.txtPlacas2.Size = New System.Drawing.Size(224, 49)
        Me.txtPlacas2.TabIndex = 3
        '
        'txtPlacas1
        '
        Me.txtPlacas1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPlacas1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlacas1.Location = New System.Drawing.Point(111, 8)
        Me.txtPlacas1.MaxLength = 20
        Me.txtPlacas1.Multiline = True
        Me.txtPlacas1.Name = "txtPlacas1"
        Me.txtPlacas1.Size = New System.Drawing.Size(224, 49)
        Me.txtPlacas1.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(2, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 29)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Placa1:"
        '
        'txtPlacas3
        '
        Me.txtPlacas3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPlacas3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlacas3.Location = New System.Drawing.Point(111, 118)
        Me.txtPlacas3.MaxLength = 20
        Me.txtPlacas3.Multiline = True
        Me.txtPlacas3.Name = "txtPlacas3"
        Me.txtPlacas3.Size = New System.Drawing.Size(224, 49)
        Me.txtPlacas3.TabIndex = 5
        '
        'frmPlcas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ClientSize = New System.Drawing.Size(820, 264)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmPlcas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Asignación Placas"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtPlacas2 As TextBox
    Friend WithEvents txtPlacas1 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtPlacas3 As TextBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnAgregar As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtObservacion2 As TextBox
    Friend WithEvents txtObservacion1 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtObservacion3 As TextBox
End Class
