<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMserv
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.código = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.unidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Button53 = New System.Windows.Forms.Button()
        Me.Button54 = New System.Windows.Forms.Button()
        Me.Button55 = New System.Windows.Forms.Button()
        Me.Button56 = New System.Windows.Forms.Button()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Button58 = New System.Windows.Forms.Button()
        Me.Button59 = New System.Windows.Forms.Button()
        Me.Button57 = New System.Windows.Forms.Button()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Button63 = New System.Windows.Forms.Button()
        Me.Button66 = New System.Windows.Forms.Button()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Button60 = New System.Windows.Forms.Button()
        Me.Button61 = New System.Windows.Forms.Button()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.Button67 = New System.Windows.Forms.Button()
        Me.Button64 = New System.Windows.Forms.Button()
        Me.Button68 = New System.Windows.Forms.Button()
        Me.Button69 = New System.Windows.Forms.Button()
        Me.Button70 = New System.Windows.Forms.Button()
        Me.Button52 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(988, 640)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListBox1)
        Me.TabPage1.Controls.Add(Me.ListBox2)
        Me.TabPage1.Controls.Add(Me.TextBox5)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.TextBox3)
        Me.TabPage1.Controls.Add(Me.TextBox6)
        Me.TabPage1.Controls.Add(Me.TextBox4)
        Me.TabPage1.Controls.Add(Me.VScrollBar2)
        Me.TabPage1.Controls.Add(Me.Button31)
        Me.TabPage1.Controls.Add(Me.Button30)
        Me.TabPage1.Controls.Add(Me.Button24)
        Me.TabPage1.Controls.Add(Me.Button7)
        Me.TabPage1.Controls.Add(Me.Button8)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Button23)
        Me.TabPage1.Controls.Add(Me.Button9)
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.Button12)
        Me.TabPage1.Controls.Add(Me.Button25)
        Me.TabPage1.Controls.Add(Me.Button10)
        Me.TabPage1.Controls.Add(Me.Button11)
        Me.TabPage1.Controls.Add(Me.Button28)
        Me.TabPage1.Controls.Add(Me.Button21)
        Me.TabPage1.Controls.Add(Me.Button19)
        Me.TabPage1.Controls.Add(Me.Button20)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(980, 614)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "serviços"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListBox3)
        Me.TabPage2.Controls.Add(Me.ListBox4)
        Me.TabPage2.Controls.Add(Me.TextBox8)
        Me.TabPage2.Controls.Add(Me.TextBox9)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.VScrollBar1)
        Me.TabPage2.Controls.Add(Me.Button37)
        Me.TabPage2.Controls.Add(Me.Button36)
        Me.TabPage2.Controls.Add(Me.Button35)
        Me.TabPage2.Controls.Add(Me.Button38)
        Me.TabPage2.Controls.Add(Me.Button41)
        Me.TabPage2.Controls.Add(Me.Button40)
        Me.TabPage2.Controls.Add(Me.Button17)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(980, 614)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "lista de serviços"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TextBox10)
        Me.TabPage3.Controls.Add(Me.TextBox11)
        Me.TabPage3.Controls.Add(Me.DataGridView2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(980, 614)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "insumos"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TextBox13)
        Me.TabPage4.Controls.Add(Me.TextBox12)
        Me.TabPage4.Controls.Add(Me.TextBox14)
        Me.TabPage4.Controls.Add(Me.TextBox15)
        Me.TabPage4.Controls.Add(Me.TextBox16)
        Me.TabPage4.Controls.Add(Me.DataGridView3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(980, 614)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "composição"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ListBox5)
        Me.TabPage5.Controls.Add(Me.ListBox6)
        Me.TabPage5.Controls.Add(Me.GroupBox24)
        Me.TabPage5.Controls.Add(Me.GroupBox16)
        Me.TabPage5.Controls.Add(Me.GroupBox20)
        Me.TabPage5.Controls.Add(Me.GroupBox21)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.DataGridView4)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.TextBox18)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.TextBox20)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Button65)
        Me.TabPage5.Controls.Add(Me.Button67)
        Me.TabPage5.Controls.Add(Me.Button64)
        Me.TabPage5.Controls.Add(Me.Button68)
        Me.TabPage5.Controls.Add(Me.Button69)
        Me.TabPage5.Controls.Add(Me.Button70)
        Me.TabPage5.Controls.Add(Me.Button52)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(980, 614)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "orçamento"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(708, 52)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(248, 134)
        Me.ListBox1.TabIndex = 0
        Me.ListBox1.Visible = False
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.HorizontalScrollbar = True
        Me.ListBox2.Location = New System.Drawing.Point(580, 240)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(376, 342)
        Me.ListBox2.TabIndex = 1
        Me.ListBox2.Visible = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(12, 14)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(200, 20)
        Me.TextBox5.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(220, 14)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(200, 20)
        Me.TextBox2.TabIndex = 3
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 46)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(200, 20)
        Me.TextBox1.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(220, 46)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 5
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(328, 46)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(120, 20)
        Me.TextBox6.TabIndex = 6
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(12, 78)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox4.Size = New System.Drawing.Size(508, 190)
        Me.TextBox4.TabIndex = 7
        '
        'VScrollBar2
        '
        Me.VScrollBar2.LargeChange = 1
        Me.VScrollBar2.Location = New System.Drawing.Point(528, 14)
        Me.VScrollBar2.Minimum = 1
        Me.VScrollBar2.Name = "VScrollBar2"
        Me.VScrollBar2.Size = New System.Drawing.Size(20, 254)
        Me.VScrollBar2.TabIndex = 8
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(12, 280)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(150, 30)
        Me.Button31.TabIndex = 9
        Me.Button31.Text = "categoria anterior"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(170, 280)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(150, 30)
        Me.Button30.TabIndex = 10
        Me.Button30.Text = "categoria seguinte"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(12, 322)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(100, 30)
        Me.Button24.TabIndex = 11
        Me.Button24.Text = "seleciona"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(120, 322)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(100, 30)
        Me.Button7.TabIndex = 12
        Me.Button7.Text = "< anterior"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(228, 322)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(100, 30)
        Me.Button8.TabIndex = 13
        Me.Button8.Text = "próximo >"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(336, 331)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "itens selecionados"
        Me.Label1.Visible = False
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(12, 360)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(150, 30)
        Me.Button23.TabIndex = 15
        Me.Button23.Text = "apaga seleção"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(170, 360)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(150, 30)
        Me.Button9.TabIndex = 16
        Me.Button9.Text = "seleção no Excel"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(12, 410)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(150, 30)
        Me.Button6.TabIndex = 17
        Me.Button6.Text = "catálogo no Excel"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 570)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "calculadora"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(118, 570)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.TabIndex = 19
        Me.Button2.Text = "anotações"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(224, 570)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 30)
        Me.Button3.TabIndex = 20
        Me.Button3.Text = "sobre"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(330, 570)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 30)
        Me.Button4.TabIndex = 21
        Me.Button4.Text = "ajuda"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(436, 570)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(100, 30)
        Me.Button12.TabIndex = 22
        Me.Button12.Text = "sai"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(580, 12)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(120, 30)
        Me.Button25.TabIndex = 23
        Me.Button25.Text = "SCO"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(708, 12)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(120, 30)
        Me.Button10.TabIndex = 24
        Me.Button10.Text = "EMOP"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(836, 12)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(120, 30)
        Me.Button11.TabIndex = 25
        Me.Button11.Text = "SINAPI"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(580, 52)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(120, 30)
        Me.Button28.TabIndex = 26
        Me.Button28.Text = "mês base"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(580, 200)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(120, 30)
        Me.Button21.TabIndex = 27
        Me.Button21.Text = "busca código"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(708, 200)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(120, 30)
        Me.Button19.TabIndex = 28
        Me.Button19.Text = "busca palavras"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(836, 200)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(120, 30)
        Me.Button20.TabIndex = 29
        Me.Button20.Text = "capítulos"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.Location = New System.Drawing.Point(690, 86)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(264, 134)
        Me.ListBox3.TabIndex = 0
        Me.ListBox3.Visible = False
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.HorizontalScrollbar = True
        Me.ListBox4.Location = New System.Drawing.Point(690, 306)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(264, 238)
        Me.ListBox4.TabIndex = 1
        Me.ListBox4.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(12, 14)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(200, 20)
        Me.TextBox8.TabIndex = 2
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(220, 14)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(200, 20)
        Me.TextBox9.TabIndex = 3
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 46)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(640, 540)
        Me.DataGridView1.TabIndex = 4
        '
        'Column1
        '
        Me.Column1.HeaderText = "código"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 100
        '
        'Column2
        '
        Me.Column2.HeaderText = "descrição"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 320
        '
        'Column3
        '
        Me.Column3.HeaderText = "unid"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "preço"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 80
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(656, 46)
        Me.VScrollBar1.Minimum = 1
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(20, 540)
        Me.VScrollBar1.TabIndex = 5
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(690, 12)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(84, 30)
        Me.Button37.TabIndex = 6
        Me.Button37.Text = "SCO"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(780, 12)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(84, 30)
        Me.Button36.TabIndex = 7
        Me.Button36.Text = "EMOP"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(870, 12)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(84, 30)
        Me.Button35.TabIndex = 8
        Me.Button35.Text = "SINAPI"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(690, 52)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(264, 30)
        Me.Button38.TabIndex = 9
        Me.Button38.Text = "mês base"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.Location = New System.Drawing.Point(690, 232)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(130, 30)
        Me.Button41.TabIndex = 10
        Me.Button41.Text = "categoria anterior"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Button40
        '
        Me.Button40.Location = New System.Drawing.Point(824, 232)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(130, 30)
        Me.Button40.TabIndex = 11
        Me.Button40.Text = "categoria seguinte"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(690, 272)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(264, 30)
        Me.Button17.TabIndex = 12
        Me.Button17.Text = "capítulos"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(690, 560)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "itens selecionados"
        Me.Label2.Visible = False
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(12, 14)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(200, 20)
        Me.TextBox10.TabIndex = 0
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(220, 14)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(200, 20)
        Me.TextBox11.TabIndex = 1
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.código, Me.Column5, Me.Column6, Me.Column7, Me.Column8})
        Me.DataGridView2.Location = New System.Drawing.Point(12, 46)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(956, 540)
        Me.DataGridView2.TabIndex = 2
        '
        'código
        '
        Me.código.HeaderText = "código"
        Me.código.Name = "código"
        Me.código.Width = 90
        '
        'Column5
        '
        Me.Column5.HeaderText = "serviço"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 100
        '
        'Column6
        '
        Me.Column6.HeaderText = "descrição"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 520
        '
        'Column7
        '
        Me.Column7.HeaderText = "unid"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 70
        '
        'Column8
        '
        Me.Column8.HeaderText = "preço"
        Me.Column8.Name = "Column8"
        Me.Column8.Width = 90
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(12, 14)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(200, 20)
        Me.TextBox13.TabIndex = 0
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(220, 14)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(200, 20)
        Me.TextBox12.TabIndex = 1
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(12, 46)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(200, 20)
        Me.TextBox14.TabIndex = 2
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(220, 46)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(100, 20)
        Me.TextBox15.TabIndex = 3
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(328, 46)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(640, 20)
        Me.TextBox16.TabIndex = 4
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column9, Me.Column10, Me.unidade, Me.Column11, Me.Column12, Me.Column13, Me.Column19, Me.Column20})
        Me.DataGridView3.Location = New System.Drawing.Point(12, 78)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(956, 508)
        Me.DataGridView3.TabIndex = 5
        '
        'Column9
        '
        Me.Column9.HeaderText = "código"
        Me.Column9.Name = "Column9"
        Me.Column9.Width = 90
        '
        'Column10
        '
        Me.Column10.HeaderText = "descrição"
        Me.Column10.Name = "Column10"
        Me.Column10.Width = 340
        '
        'unidade
        '
        Me.unidade.HeaderText = "unidade"
        Me.unidade.Name = "unidade"
        Me.unidade.Width = 60
        '
        'Column11
        '
        Me.Column11.HeaderText = "preço unit"
        Me.Column11.Name = "Column11"
        Me.Column11.Width = 80
        '
        'Column12
        '
        Me.Column12.HeaderText = "quantidade"
        Me.Column12.Name = "Column12"
        Me.Column12.Width = 80
        '
        'Column13
        '
        Me.Column13.HeaderText = "perda %"
        Me.Column13.Name = "Column13"
        Me.Column13.Width = 60
        '
        'Column19
        '
        Me.Column19.HeaderText = "quant. corrigida"
        Me.Column19.Name = "Column19"
        Me.Column19.Width = 100
        '
        'Column20
        '
        Me.Column20.HeaderText = "custo"
        Me.Column20.Name = "Column20"
        Me.Column20.Width = 80
        '
        'ListBox5
        '
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.Location = New System.Drawing.Point(300, 240)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(380, 108)
        Me.ListBox5.TabIndex = 0
        Me.ListBox5.Visible = False
        '
        'ListBox6
        '
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.HorizontalScrollbar = True
        Me.ListBox6.Location = New System.Drawing.Point(200, 240)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(580, 277)
        Me.ListBox6.TabIndex = 1
        Me.ListBox6.Visible = False
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.Label6)
        Me.GroupBox24.Controls.Add(Me.TextBox21)
        Me.GroupBox24.Controls.Add(Me.Label7)
        Me.GroupBox24.Controls.Add(Me.TextBox22)
        Me.GroupBox24.Controls.Add(Me.Label8)
        Me.GroupBox24.Controls.Add(Me.TextBox23)
        Me.GroupBox24.Controls.Add(Me.Label9)
        Me.GroupBox24.Controls.Add(Me.TextBox24)
        Me.GroupBox24.Controls.Add(Me.Label10)
        Me.GroupBox24.Controls.Add(Me.TextBox25)
        Me.GroupBox24.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(520, 196)
        Me.GroupBox24.TabIndex = 2
        Me.GroupBox24.Text = "cabeçalho"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "título"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(8, 32)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(504, 20)
        Me.TextBox21.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "obra"
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(8, 72)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(504, 20)
        Me.TextBox22.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "local"
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(8, 112)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(504, 20)
        Me.TextBox23.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 138)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "cliente"
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(8, 154)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(248, 20)
        Me.TextBox24.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(264, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "data"
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(264, 154)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(248, 20)
        Me.TextBox25.TabIndex = 9
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Button53)
        Me.GroupBox16.Controls.Add(Me.Button54)
        Me.GroupBox16.Controls.Add(Me.Button55)
        Me.GroupBox16.Controls.Add(Me.Button56)
        Me.GroupBox16.Location = New System.Drawing.Point(536, 4)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(130, 196)
        Me.GroupBox16.TabIndex = 3
        Me.GroupBox16.Text = "orçamento"
        '
        'Button53
        '
        Me.Button53.Location = New System.Drawing.Point(8, 18)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(114, 30)
        Me.Button53.TabIndex = 0
        Me.Button53.Text = "novo"
        Me.Button53.UseVisualStyleBackColor = True
        '
        'Button54
        '
        Me.Button54.Location = New System.Drawing.Point(8, 54)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(114, 30)
        Me.Button54.TabIndex = 1
        Me.Button54.Text = "abre"
        Me.Button54.UseVisualStyleBackColor = True
        '
        'Button55
        '
        Me.Button55.Location = New System.Drawing.Point(8, 90)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(114, 30)
        Me.Button55.TabIndex = 2
        Me.Button55.Text = "grava"
        Me.Button55.UseVisualStyleBackColor = True
        '
        'Button56
        '
        Me.Button56.Location = New System.Drawing.Point(8, 126)
        Me.Button56.Name = "Button56"
        Me.Button56.Size = New System.Drawing.Size(114, 44)
        Me.Button56.TabIndex = 3
        Me.Button56.Text = "EMOP extra-catálogo"
        Me.Button56.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.TextBox17)
        Me.GroupBox20.Controls.Add(Me.Button58)
        Me.GroupBox20.Controls.Add(Me.Button59)
        Me.GroupBox20.Controls.Add(Me.Button57)
        Me.GroupBox20.Location = New System.Drawing.Point(674, 4)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(140, 196)
        Me.GroupBox20.TabIndex = 4
        Me.GroupBox20.Text = "mês base (mm/aa)"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(8, 18)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(124, 20)
        Me.TextBox17.TabIndex = 0
        '
        'Button58
        '
        Me.Button58.Location = New System.Drawing.Point(8, 46)
        Me.Button58.Name = "Button58"
        Me.Button58.Size = New System.Drawing.Size(124, 44)
        Me.Button58.TabIndex = 1
        Me.Button58.Text = "orçamento + composições no Excel"
        Me.Button58.UseVisualStyleBackColor = True
        '
        'Button59
        '
        Me.Button59.Location = New System.Drawing.Point(8, 94)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(124, 34)
        Me.Button59.TabIndex = 2
        Me.Button59.Text = "orçamento no Excel"
        Me.Button59.UseVisualStyleBackColor = True
        '
        'Button57
        '
        Me.Button57.Location = New System.Drawing.Point(8, 156)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(124, 30)
        Me.Button57.TabIndex = 3
        Me.Button57.Text = "sai"
        Me.Button57.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.GroupBox23)
        Me.GroupBox21.Controls.Add(Me.GroupBox22)
        Me.GroupBox21.Location = New System.Drawing.Point(822, 4)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(150, 196)
        Me.GroupBox21.TabIndex = 5
        Me.GroupBox21.Text = "itens"
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Button63)
        Me.GroupBox23.Controls.Add(Me.Button66)
        Me.GroupBox23.Location = New System.Drawing.Point(6, 14)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(138, 78)
        Me.GroupBox23.TabIndex = 0
        Me.GroupBox23.Text = "item"
        '
        'Button63
        '
        Me.Button63.Location = New System.Drawing.Point(8, 16)
        Me.Button63.Name = "Button63"
        Me.Button63.Size = New System.Drawing.Size(122, 26)
        Me.Button63.TabIndex = 0
        Me.Button63.Text = "exclui item"
        Me.Button63.UseVisualStyleBackColor = True
        '
        'Button66
        '
        Me.Button66.Location = New System.Drawing.Point(8, 46)
        Me.Button66.Name = "Button66"
        Me.Button66.Size = New System.Drawing.Size(122, 26)
        Me.Button66.TabIndex = 1
        Me.Button66.Text = "inclui"
        Me.Button66.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Button60)
        Me.GroupBox22.Controls.Add(Me.Button61)
        Me.GroupBox22.Controls.Add(Me.Button62)
        Me.GroupBox22.Location = New System.Drawing.Point(6, 96)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(138, 94)
        Me.GroupBox22.TabIndex = 1
        Me.GroupBox22.Text = "seleção"
        '
        'Button60
        '
        Me.Button60.Location = New System.Drawing.Point(8, 16)
        Me.Button60.Name = "Button60"
        Me.Button60.Size = New System.Drawing.Size(122, 22)
        Me.Button60.TabIndex = 0
        Me.Button60.Text = "abre"
        Me.Button60.UseVisualStyleBackColor = True
        '
        'Button61
        '
        Me.Button61.Location = New System.Drawing.Point(8, 40)
        Me.Button61.Name = "Button61"
        Me.Button61.Size = New System.Drawing.Size(122, 22)
        Me.Button61.TabIndex = 1
        Me.Button61.Text = "grava"
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Button62
        '
        Me.Button62.Location = New System.Drawing.Point(8, 64)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(122, 22)
        Me.Button62.TabIndex = 2
        Me.Button62.Text = "apaga"
        Me.Button62.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 208)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "itens do orçamento"
        '
        'DataGridView4
        '
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.item, Me.Column14, Me.Column15, Me.Column16, Me.Column17, Me.Column18, Me.Column21})
        Me.DataGridView4.Location = New System.Drawing.Point(8, 226)
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.Size = New System.Drawing.Size(964, 300)
        Me.DataGridView4.TabIndex = 7
        '
        'item
        '
        Me.item.HeaderText = "item"
        Me.item.Name = "item"
        Me.item.Width = 60
        '
        'Column14
        '
        Me.Column14.HeaderText = "código"
        Me.Column14.Name = "Column14"
        Me.Column14.Width = 100
        '
        'Column15
        '
        Me.Column15.HeaderText = "descrição"
        Me.Column15.Name = "Column15"
        Me.Column15.Width = 420
        '
        'Column16
        '
        Me.Column16.HeaderText = "unid"
        Me.Column16.Name = "Column16"
        Me.Column16.Width = 60
        '
        'Column17
        '
        Me.Column17.HeaderText = "preço unit"
        Me.Column17.Name = "Column17"
        Me.Column17.Width = 90
        '
        'Column18
        '
        Me.Column18.HeaderText = "quant"
        Me.Column18.Name = "Column18"
        Me.Column18.Width = 80
        '
        'Column21
        '
        Me.Column21.HeaderText = "total"
        Me.Column21.Name = "Column21"
        Me.Column21.Width = 100
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 540)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "subtotal"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(64, 536)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(100, 20)
        Me.TextBox18.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(176, 540)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "total com BDI"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(256, 536)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(100, 20)
        Me.TextBox20.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(372, 540)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(26, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "BDI"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(402, 540)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(442, 540)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(15, 13)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "%"
        '
        'Button65
        '
        Me.Button65.Location = New System.Drawing.Point(462, 533)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(70, 26)
        Me.Button65.TabIndex = 15
        Me.Button65.Text = "altera"
        Me.Button65.UseVisualStyleBackColor = True
        '
        'Button67
        '
        Me.Button67.Location = New System.Drawing.Point(548, 533)
        Me.Button67.Name = "Button67"
        Me.Button67.Size = New System.Drawing.Size(110, 26)
        Me.Button67.TabIndex = 16
        Me.Button67.Text = "muda mês"
        Me.Button67.UseVisualStyleBackColor = True
        '
        'Button64
        '
        Me.Button64.Location = New System.Drawing.Point(8, 572)
        Me.Button64.Name = "Button64"
        Me.Button64.Size = New System.Drawing.Size(160, 30)
        Me.Button64.TabIndex = 17
        Me.Button64.Text = "insumos do orçamento"
        Me.Button64.UseVisualStyleBackColor = True
        '
        'Button68
        '
        Me.Button68.Location = New System.Drawing.Point(176, 572)
        Me.Button68.Name = "Button68"
        Me.Button68.Size = New System.Drawing.Size(90, 30)
        Me.Button68.TabIndex = 18
        Me.Button68.Text = "ordena"
        Me.Button68.UseVisualStyleBackColor = True
        '
        'Button69
        '
        Me.Button69.Location = New System.Drawing.Point(274, 572)
        Me.Button69.Name = "Button69"
        Me.Button69.Size = New System.Drawing.Size(90, 30)
        Me.Button69.TabIndex = 19
        Me.Button69.Text = "re-calcula"
        Me.Button69.UseVisualStyleBackColor = True
        '
        'Button70
        '
        Me.Button70.Location = New System.Drawing.Point(372, 572)
        Me.Button70.Name = "Button70"
        Me.Button70.Size = New System.Drawing.Size(110, 30)
        Me.Button70.TabIndex = 20
        Me.Button70.Text = "(desativado)"
        Me.Button70.UseVisualStyleBackColor = True
        '
        'Button52
        '
        Me.Button52.Location = New System.Drawing.Point(490, 572)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(240, 30)
        Me.Button52.TabIndex = 21
        Me.Button52.Text = "composições da seleção no Excel"
        Me.Button52.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 654)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(700, 20)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(940, 650)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 44)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'FRMserv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "FRMserv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMserv"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
