<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInicializar
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents txtNumeroSerie As System.Windows.Forms.TextBox
    Public WithEvents Cb_KeyActual As System.Windows.Forms.ComboBox
    Public WithEvents op_llavea As System.Windows.Forms.RadioButton
    Public WithEvents op_b As System.Windows.Forms.RadioButton
    Public WithEvents tx_key As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cb_kh As System.Windows.Forms.ComboBox
    Public WithEvents txtLectura As System.Windows.Forms.TextBox
    Public WithEvents Write_mifare As System.Windows.Forms.Button
    Public WithEvents read_mifare As System.Windows.Forms.Button
    Public WithEvents request_mifare As System.Windows.Forms.Button
    Public WithEvents cb_ckh As System.Windows.Forms.ComboBox
    Public WithEvents cb_btl As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtNumeroSerie = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cb_KeyActual = New System.Windows.Forms.ComboBox()
        Me.op_llavea = New System.Windows.Forms.RadioButton()
        Me.tx_key = New System.Windows.Forms.TextBox()
        Me.op_b = New System.Windows.Forms.RadioButton()
        Me.cb_kh = New System.Windows.Forms.ComboBox()
        Me.txtLectura = New System.Windows.Forms.TextBox()
        Me.Write_mifare = New System.Windows.Forms.Button()
        Me.read_mifare = New System.Windows.Forms.Button()
        Me.request_mifare = New System.Windows.Forms.Button()
        Me.cb_ckh = New System.Windows.Forms.ComboBox()
        Me.cb_btl = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtgLista = New System.Windows.Forms.DataGridView()
        Me.grpConfig = New System.Windows.Forms.GroupBox()
        Me.grpOperacionTag = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.lb_info = New System.Windows.Forms.TextBox()
        Me.EscuchaTags = New System.Windows.Forms.Timer(Me.components)
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lblEstadistica = New System.Windows.Forms.Label()
        Me.CheckExento = New System.Windows.Forms.CheckBox()
        Me.lblModoInicializacion = New System.Windows.Forms.Label()
        Me.cboTipoTag = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboCaseta = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Frame1.SuspendLayout()
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConfig.SuspendLayout()
        Me.grpOperacionTag.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 45
        '
        'txtNumeroSerie
        '
        Me.txtNumeroSerie.AcceptsReturn = True
        Me.txtNumeroSerie.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNumeroSerie.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumeroSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroSerie.ForeColor = System.Drawing.Color.Maroon
        Me.txtNumeroSerie.Location = New System.Drawing.Point(598, 106)
        Me.txtNumeroSerie.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNumeroSerie.MaxLength = 0
        Me.txtNumeroSerie.Name = "txtNumeroSerie"
        Me.txtNumeroSerie.ReadOnly = True
        Me.txtNumeroSerie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumeroSerie.Size = New System.Drawing.Size(224, 30)
        Me.txtNumeroSerie.TabIndex = 46
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Cb_KeyActual)
        Me.Frame1.Controls.Add(Me.op_llavea)
        Me.Frame1.Controls.Add(Me.tx_key)
        Me.Frame1.Controls.Add(Me.op_b)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(13, 194)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(832, 75)
        Me.Frame1.TabIndex = 42
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleccionar Llave Sector"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(178, 35)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 20)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "Seleccionar Llave:"
        '
        'Cb_KeyActual
        '
        Me.Cb_KeyActual.BackColor = System.Drawing.SystemColors.Window
        Me.Cb_KeyActual.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cb_KeyActual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_KeyActual.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cb_KeyActual.Items.AddRange(New Object() {""})
        Me.Cb_KeyActual.Location = New System.Drawing.Point(326, 29)
        Me.Cb_KeyActual.Margin = New System.Windows.Forms.Padding(4)
        Me.Cb_KeyActual.Name = "Cb_KeyActual"
        Me.Cb_KeyActual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cb_KeyActual.Size = New System.Drawing.Size(195, 28)
        Me.Cb_KeyActual.TabIndex = 53
        '
        'op_llavea
        '
        Me.op_llavea.BackColor = System.Drawing.SystemColors.Control
        Me.op_llavea.Checked = True
        Me.op_llavea.Cursor = System.Windows.Forms.Cursors.Default
        Me.op_llavea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.op_llavea.Location = New System.Drawing.Point(19, 32)
        Me.op_llavea.Margin = New System.Windows.Forms.Padding(4)
        Me.op_llavea.Name = "op_llavea"
        Me.op_llavea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.op_llavea.Size = New System.Drawing.Size(70, 21)
        Me.op_llavea.TabIndex = 45
        Me.op_llavea.TabStop = True
        Me.op_llavea.Text = "KEY A"
        Me.op_llavea.UseVisualStyleBackColor = False
        '
        'tx_key
        '
        Me.tx_key.AcceptsReturn = True
        Me.tx_key.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tx_key.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tx_key.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_key.ForeColor = System.Drawing.Color.Maroon
        Me.tx_key.Location = New System.Drawing.Point(529, 29)
        Me.tx_key.Margin = New System.Windows.Forms.Padding(4)
        Me.tx_key.MaxLength = 0
        Me.tx_key.Name = "tx_key"
        Me.tx_key.ReadOnly = True
        Me.tx_key.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tx_key.Size = New System.Drawing.Size(293, 29)
        Me.tx_key.TabIndex = 43
        '
        'op_b
        '
        Me.op_b.BackColor = System.Drawing.SystemColors.Control
        Me.op_b.Cursor = System.Windows.Forms.Cursors.Default
        Me.op_b.ForeColor = System.Drawing.SystemColors.ControlText
        Me.op_b.Location = New System.Drawing.Point(90, 25)
        Me.op_b.Margin = New System.Windows.Forms.Padding(4)
        Me.op_b.Name = "op_b"
        Me.op_b.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.op_b.Size = New System.Drawing.Size(80, 31)
        Me.op_b.TabIndex = 44
        Me.op_b.Text = "KEY B"
        Me.op_b.UseVisualStyleBackColor = False
        '
        'cb_kh
        '
        Me.cb_kh.BackColor = System.Drawing.SystemColors.Window
        Me.cb_kh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_kh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_kh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_kh.Location = New System.Drawing.Point(90, 51)
        Me.cb_kh.Margin = New System.Windows.Forms.Padding(4)
        Me.cb_kh.Name = "cb_kh"
        Me.cb_kh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_kh.Size = New System.Drawing.Size(204, 28)
        Me.cb_kh.TabIndex = 41
        '
        'txtLectura
        '
        Me.txtLectura.AcceptsReturn = True
        Me.txtLectura.BackColor = System.Drawing.SystemColors.Window
        Me.txtLectura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLectura.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLectura.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLectura.Location = New System.Drawing.Point(90, 110)
        Me.txtLectura.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLectura.MaxLength = 0
        Me.txtLectura.Name = "txtLectura"
        Me.txtLectura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLectura.Size = New System.Drawing.Size(390, 29)
        Me.txtLectura.TabIndex = 40
        '
        'Write_mifare
        '
        Me.Write_mifare.BackColor = System.Drawing.SystemColors.Control
        Me.Write_mifare.Cursor = System.Windows.Forms.Cursors.Default
        Me.Write_mifare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Write_mifare.Location = New System.Drawing.Point(538, 32)
        Me.Write_mifare.Margin = New System.Windows.Forms.Padding(4)
        Me.Write_mifare.Name = "Write_mifare"
        Me.Write_mifare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Write_mifare.Size = New System.Drawing.Size(92, 50)
        Me.Write_mifare.TabIndex = 38
        Me.Write_mifare.Text = "Escribir"
        Me.Write_mifare.UseVisualStyleBackColor = False
        '
        'read_mifare
        '
        Me.read_mifare.BackColor = System.Drawing.SystemColors.Control
        Me.read_mifare.Cursor = System.Windows.Forms.Cursors.Default
        Me.read_mifare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.read_mifare.Location = New System.Drawing.Point(424, 32)
        Me.read_mifare.Margin = New System.Windows.Forms.Padding(4)
        Me.read_mifare.Name = "read_mifare"
        Me.read_mifare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.read_mifare.Size = New System.Drawing.Size(92, 50)
        Me.read_mifare.TabIndex = 37
        Me.read_mifare.Text = "Leer"
        Me.read_mifare.UseVisualStyleBackColor = False
        '
        'request_mifare
        '
        Me.request_mifare.BackColor = System.Drawing.SystemColors.Control
        Me.request_mifare.Cursor = System.Windows.Forms.Cursors.Default
        Me.request_mifare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.request_mifare.Location = New System.Drawing.Point(302, 32)
        Me.request_mifare.Margin = New System.Windows.Forms.Padding(4)
        Me.request_mifare.Name = "request_mifare"
        Me.request_mifare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.request_mifare.Size = New System.Drawing.Size(92, 50)
        Me.request_mifare.TabIndex = 36
        Me.request_mifare.Text = "Request"
        Me.request_mifare.UseVisualStyleBackColor = False
        '
        'cb_ckh
        '
        Me.cb_ckh.BackColor = System.Drawing.SystemColors.Window
        Me.cb_ckh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_ckh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ckh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ckh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_ckh.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.cb_ckh.Location = New System.Drawing.Point(67, 39)
        Me.cb_ckh.Margin = New System.Windows.Forms.Padding(4)
        Me.cb_ckh.Name = "cb_ckh"
        Me.cb_ckh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_ckh.Size = New System.Drawing.Size(112, 28)
        Me.cb_ckh.TabIndex = 12
        '
        'cb_btl
        '
        Me.cb_btl.BackColor = System.Drawing.SystemColors.Window
        Me.cb_btl.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_btl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_btl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_btl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_btl.Items.AddRange(New Object() {"9600", "19200", "57600", "115200"})
        Me.cb_btl.Location = New System.Drawing.Point(275, 38)
        Me.cb_btl.Margin = New System.Windows.Forms.Padding(4)
        Me.cb_btl.Name = "cb_btl"
        Me.cb_btl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_btl.Size = New System.Drawing.Size(112, 28)
        Me.cb_btl.TabIndex = 11
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.Color.Green
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(459, 25)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(153, 44)
        Me.Command1.TabIndex = 10
        Me.Command1.Text = "Abrir Puerto"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(632, 25)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(161, 46)
        Me.Command2.TabIndex = 9
        Me.Command2.Text = "Cerrar Puerto"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(488, 109)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(102, 23)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Número Serie:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(5, 54)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(85, 28)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "BLOCK(0-63)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 114)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(76, 18)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Lectura:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 37)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(51, 26)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Puerto:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(192, 39)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(77, 26)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Velocidad:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtgLista
        '
        Me.dtgLista.AllowUserToAddRows = False
        Me.dtgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgLista.Location = New System.Drawing.Point(8, 162)
        Me.dtgLista.Margin = New System.Windows.Forms.Padding(4)
        Me.dtgLista.Name = "dtgLista"
        Me.dtgLista.ReadOnly = True
        Me.dtgLista.Size = New System.Drawing.Size(814, 76)
        Me.dtgLista.TabIndex = 85
        '
        'grpConfig
        '
        Me.grpConfig.Controls.Add(Me.cb_btl)
        Me.grpConfig.Controls.Add(Me.Label2)
        Me.grpConfig.Controls.Add(Me.Label1)
        Me.grpConfig.Controls.Add(Me.Command2)
        Me.grpConfig.Controls.Add(Me.Command1)
        Me.grpConfig.Controls.Add(Me.cb_ckh)
        Me.grpConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpConfig.Location = New System.Drawing.Point(16, 15)
        Me.grpConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.grpConfig.Name = "grpConfig"
        Me.grpConfig.Padding = New System.Windows.Forms.Padding(4)
        Me.grpConfig.Size = New System.Drawing.Size(829, 108)
        Me.grpConfig.TabIndex = 87
        Me.grpConfig.TabStop = False
        Me.grpConfig.Text = "Comunicación"
        '
        'grpOperacionTag
        '
        Me.grpOperacionTag.Controls.Add(Me.txtNumeroSerie)
        Me.grpOperacionTag.Controls.Add(Me.dtgLista)
        Me.grpOperacionTag.Controls.Add(Me.Label8)
        Me.grpOperacionTag.Controls.Add(Me.Label9)
        Me.grpOperacionTag.Controls.Add(Me.cb_kh)
        Me.grpOperacionTag.Controls.Add(Me.request_mifare)
        Me.grpOperacionTag.Controls.Add(Me.txtLectura)
        Me.grpOperacionTag.Controls.Add(Me.Label7)
        Me.grpOperacionTag.Controls.Add(Me.Write_mifare)
        Me.grpOperacionTag.Controls.Add(Me.read_mifare)
        Me.grpOperacionTag.Location = New System.Drawing.Point(13, 277)
        Me.grpOperacionTag.Margin = New System.Windows.Forms.Padding(4)
        Me.grpOperacionTag.Name = "grpOperacionTag"
        Me.grpOperacionTag.Padding = New System.Windows.Forms.Padding(4)
        Me.grpOperacionTag.Size = New System.Drawing.Size(832, 246)
        Me.grpOperacionTag.TabIndex = 88
        Me.grpOperacionTag.TabStop = False
        Me.grpOperacionTag.Text = "TAG"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(730, 167)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(115, 24)
        Me.CheckBox1.TabIndex = 89
        Me.CheckBox1.Text = "Automático"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'lb_info
        '
        Me.lb_info.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_info.ForeColor = System.Drawing.Color.Maroon
        Me.lb_info.Location = New System.Drawing.Point(13, 530)
        Me.lb_info.Multiline = True
        Me.lb_info.Name = "lb_info"
        Me.lb_info.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lb_info.Size = New System.Drawing.Size(832, 88)
        Me.lb_info.TabIndex = 90
        '
        'EscuchaTags
        '
        Me.EscuchaTags.Interval = 45
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(606, 633)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(115, 25)
        Me.LinkLabel1.TabIndex = 91
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Ver detalles"
        '
        'lblEstadistica
        '
        Me.lblEstadistica.AutoSize = True
        Me.lblEstadistica.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstadistica.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEstadistica.Location = New System.Drawing.Point(9, 630)
        Me.lblEstadistica.Name = "lblEstadistica"
        Me.lblEstadistica.Size = New System.Drawing.Size(103, 20)
        Me.lblEstadistica.TabIndex = 92
        Me.lblEstadistica.Text = "Estadistica"
        '
        'CheckExento
        '
        Me.CheckExento.AutoSize = True
        Me.CheckExento.Location = New System.Drawing.Point(363, 155)
        Me.CheckExento.Name = "CheckExento"
        Me.CheckExento.Size = New System.Drawing.Size(119, 24)
        Me.CheckExento.TabIndex = 93
        Me.CheckExento.Text = "Tipo Exento"
        Me.CheckExento.UseVisualStyleBackColor = True
        Me.CheckExento.Visible = False
        '
        'lblModoInicializacion
        '
        Me.lblModoInicializacion.BackColor = System.Drawing.SystemColors.Control
        Me.lblModoInicializacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblModoInicializacion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModoInicializacion.Location = New System.Drawing.Point(471, 138)
        Me.lblModoInicializacion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblModoInicializacion.Name = "lblModoInicializacion"
        Me.lblModoInicializacion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblModoInicializacion.Size = New System.Drawing.Size(166, 19)
        Me.lblModoInicializacion.TabIndex = 94
        Me.lblModoInicializacion.Text = "Modode Inicializacion:"
        '
        'cboTipoTag
        '
        Me.cboTipoTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoTag.FormattingEnabled = True
        Me.cboTipoTag.Items.AddRange(New Object() {"1-Prepago", "2-PasadasXDia", "3-Exento"})
        Me.cboTipoTag.Location = New System.Drawing.Point(724, 133)
        Me.cboTipoTag.Name = "cboTipoTag"
        Me.cboTipoTag.Size = New System.Drawing.Size(121, 28)
        Me.cboTipoTag.TabIndex = 95
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(644, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 20)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "TipoTag:"
        '
        'cboCaseta
        '
        Me.cboCaseta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCaseta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCaseta.FormattingEnabled = True
        Me.cboCaseta.Location = New System.Drawing.Point(89, 138)
        Me.cboCaseta.Name = "cboCaseta"
        Me.cboCaseta.Size = New System.Drawing.Size(274, 33)
        Me.cboCaseta.TabIndex = 97
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 20)
        Me.Label5.TabIndex = 98
        Me.Label5.Text = "Autopista:"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel2.Location = New System.Drawing.Point(794, 630)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(51, 25)
        Me.LinkLabel2.TabIndex = 99
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Salir"
        '
        'frmInicializar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(865, 667)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboCaseta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboTipoTag)
        Me.Controls.Add(Me.lblModoInicializacion)
        Me.Controls.Add(Me.CheckExento)
        Me.Controls.Add(Me.lblEstadistica)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lb_info)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.grpOperacionTag)
        Me.Controls.Add(Me.grpConfig)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(219, 61)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmInicializar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inicializador de Tarjetas Mifare1"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConfig.ResumeLayout(False)
        Me.grpOperacionTag.ResumeLayout(False)
        Me.grpOperacionTag.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtgLista As DataGridView
    Friend WithEvents Label3 As Label
    Friend WithEvents grpConfig As GroupBox
    Friend WithEvents grpOperacionTag As GroupBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents lb_info As TextBox
    Public WithEvents EscuchaTags As Timer
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents lblEstadistica As Label
    Friend WithEvents CheckExento As CheckBox
    Public WithEvents lblModoInicializacion As Label
    Friend WithEvents cboTipoTag As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cboCaseta As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LinkLabel2 As LinkLabel
End Class
