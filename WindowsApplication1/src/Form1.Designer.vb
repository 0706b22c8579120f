<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox51 = New System.Windows.Forms.TextBox()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox52 = New System.Windows.Forms.TextBox()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox53 = New System.Windows.Forms.TextBox()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox54 = New System.Windows.Forms.TextBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox55 = New System.Windows.Forms.TextBox()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox16 = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox56 = New System.Windows.Forms.TextBox()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Size = New System.Drawing.Size(1000, 640)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        '
        'TabPage1
        '
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "贴图与模型"
        Me.TabPage1.Controls.Add(Me.ComboBox8)
        Me.TabPage1.Controls.Add(Me.ListBox2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.ComboBox7)
        Me.TabPage1.Controls.Add(Me.Button17)
        Me.TabPage1.Controls.Add(Me.Button18)
        Me.TabPage1.Controls.Add(Me.Button19)
        Me.TabPage1.Controls.Add(Me.Button20)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.Controls.Add(Me.TextBox44)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        '
        'TabPage2
        '
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "动作"
        Me.TabPage2.Controls.Add(Me.ToolStrip1)
        Me.TabPage2.Controls.Add(Me.ListBox3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label60)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        '
        'TabPage3
        '
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "补丁"
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.TextBox45)
        Me.TabPage3.Controls.Add(Me.Button21)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.TextBox46)
        Me.TabPage3.Controls.Add(Me.Button22)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.TextBox47)
        Me.TabPage3.Controls.Add(Me.Button23)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.TextBox48)
        Me.TabPage3.Controls.Add(Me.Button24)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.TextBox49)
        Me.TabPage3.Controls.Add(Me.Button25)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.TextBox50)
        Me.TabPage3.Controls.Add(Me.Button26)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.TextBox51)
        Me.TabPage3.Controls.Add(Me.Button27)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.TextBox52)
        Me.TabPage3.Controls.Add(Me.Button28)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.TextBox53)
        Me.TabPage3.Controls.Add(Me.Button29)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.TextBox54)
        Me.TabPage3.Controls.Add(Me.Button31)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.TextBox55)
        Me.TabPage3.Controls.Add(Me.Button32)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.Controls.Add(Me.ComboBox9)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.ComboBox10)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.ComboBox13)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.ComboBox16)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.TextBox56)
        Me.TabPage3.Controls.Add(Me.Button30)
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(10, 648)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.TabIndex = 1
        Me.CheckBox13.Text = "声音1"
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(90, 648)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.TabIndex = 2
        Me.CheckBox14.Text = "声音2"
        '
        'ComboBox8
        '
        Me.ComboBox8.Items.AddRange(New Object() {"3D贴图", "2D贴图(日)", "2D贴图2(日)", "2D贴图3(日)", "2D贴图4(日)", "2D贴图5(日)", "2D贴图6(日)", "2D贴图7(日)", "2D贴图8(日)", "2D贴图9(日)", "2D贴图10(日)", "2D贴图(中)", "2D贴图2(中)", "2D贴图3(中)", "2D贴图4(中)", "2D贴图5(中)", "2D贴图6(中)", "2D贴图7(中)", "2D贴图8(中)", "2D贴图9(中)", "2D贴图10(中)"})
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Location = New System.Drawing.Point(8, 8)
        Me.ComboBox8.Size = New System.Drawing.Size(200, 20)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.TabIndex = 0
        '
        'ListBox2
        '
        Me.ListBox2.Location = New System.Drawing.Point(8, 36)
        Me.ListBox2.Size = New System.Drawing.Size(200, 560)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(216, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "子贴图"
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Location = New System.Drawing.Point(266, 8)
        Me.ComboBox7.Size = New System.Drawing.Size(70, 20)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.TabIndex = 3
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(344, 6)
        Me.Button17.Size = New System.Drawing.Size(84, 24)
        Me.Button17.Name = "Button17"
        Me.Button17.TabIndex = 4
        Me.Button17.Text = "导入贴图"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(432, 6)
        Me.Button18.Size = New System.Drawing.Size(84, 24)
        Me.Button18.Name = "Button18"
        Me.Button18.TabIndex = 5
        Me.Button18.Text = "导出贴图"
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(520, 6)
        Me.Button19.Size = New System.Drawing.Size(84, 24)
        Me.Button19.Name = "Button19"
        Me.Button19.TabIndex = 6
        Me.Button19.Text = "导出模型"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(608, 6)
        Me.Button20.Size = New System.Drawing.Size(84, 24)
        Me.Button20.Name = "Button20"
        Me.Button20.TabIndex = 7
        Me.Button20.Text = "导入模型"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(700, 9)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.Text = "预览"
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(770, 8)
        Me.TextBox44.Size = New System.Drawing.Size(210, 21)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.TabIndex = 9
        '
        'PictureBox2
        '
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.Location = New System.Drawing.Point(216, 40)
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabIndex = 10
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripTextBox1, Me.ToolStripLabel1, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripButton7})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "首页"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "上一页"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "下一页"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Text = "末页"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.AutoSize = False
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(60, 25)
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "/ 0"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Text = "保存"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Text = "导出act"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Text = "导入act"
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(8, 32)
        Me.ListBox3.Size = New System.Drawing.Size(150, 560)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(166, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "大小:"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(210, 34)
        Me.Label60.Name = "Label60"
        Me.Label60.TabIndex = 3
        Me.Label60.Text = "0"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.RowHeadersWidth = 90
        Me.DataGridView1.Location = New System.Drawing.Point(166, 54)
        Me.DataGridView1.Size = New System.Drawing.Size(820, 550)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.TabIndex = 4
        Me.DataGridView1.ColumnCount = 16
        For c As Integer = 0 To 15
            Me.DataGridView1.Columns(c).HeaderText = Hex(c)
            Me.DataGridView1.Columns(c).Width = 44
        Next
        Me.DataGridView1.RowCount = 500
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "动作(.act)"
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(100, 10)
        Me.TextBox45.Size = New System.Drawing.Size(400, 21)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.TabIndex = 1
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(506, 9)
        Me.Button21.Size = New System.Drawing.Size(40, 23)
        Me.Button21.Name = "Button21"
        Me.Button21.TabIndex = 2
        Me.Button21.Text = "..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "3D贴图"
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(100, 40)
        Me.TextBox46.Size = New System.Drawing.Size(400, 21)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.TabIndex = 4
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(506, 39)
        Me.Button22.Size = New System.Drawing.Size(40, 23)
        Me.Button22.Name = "Button22"
        Me.Button22.TabIndex = 5
        Me.Button22.Text = "..."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "模型(.ORCem)"
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(100, 70)
        Me.TextBox47.Size = New System.Drawing.Size(400, 21)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.TabIndex = 7
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(506, 69)
        Me.Button23.Size = New System.Drawing.Size(40, 23)
        Me.Button23.Name = "Button23"
        Me.Button23.TabIndex = 8
        Me.Button23.Text = "..."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "模型(.ORCM)"
        '
        'TextBox48
        '
        Me.TextBox48.Location = New System.Drawing.Point(100, 100)
        Me.TextBox48.Size = New System.Drawing.Size(400, 21)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.TabIndex = 10
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(506, 99)
        Me.Button24.Size = New System.Drawing.Size(40, 23)
        Me.Button24.Name = "Button24"
        Me.Button24.TabIndex = 11
        Me.Button24.Text = "..."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 133)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "2D贴图"
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(100, 130)
        Me.TextBox49.Size = New System.Drawing.Size(400, 21)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.TabIndex = 13
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(506, 129)
        Me.Button25.Size = New System.Drawing.Size(40, 23)
        Me.Button25.Name = "Button25"
        Me.Button25.TabIndex = 14
        Me.Button25.Text = "..."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 163)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "2D贴图5"
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(100, 160)
        Me.TextBox50.Size = New System.Drawing.Size(400, 21)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.TabIndex = 16
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(506, 159)
        Me.Button26.Size = New System.Drawing.Size(40, 23)
        Me.Button26.Name = "Button26"
        Me.Button26.TabIndex = 17
        Me.Button26.Text = "..."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 193)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "2D贴图6"
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(100, 190)
        Me.TextBox51.Size = New System.Drawing.Size(400, 21)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.TabIndex = 19
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(506, 189)
        Me.Button27.Size = New System.Drawing.Size(40, 23)
        Me.Button27.Name = "Button27"
        Me.Button27.TabIndex = 20
        Me.Button27.Text = "..."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 223)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "2D贴图7-1"
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(100, 220)
        Me.TextBox52.Size = New System.Drawing.Size(400, 21)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.TabIndex = 22
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(506, 219)
        Me.Button28.Size = New System.Drawing.Size(40, 23)
        Me.Button28.Name = "Button28"
        Me.Button28.TabIndex = 23
        Me.Button28.Text = "..."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 253)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "2D贴图7-2"
        '
        'TextBox53
        '
        Me.TextBox53.Location = New System.Drawing.Point(100, 250)
        Me.TextBox53.Size = New System.Drawing.Size(400, 21)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.TabIndex = 25
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(506, 249)
        Me.Button29.Size = New System.Drawing.Size(40, 23)
        Me.Button29.Name = "Button29"
        Me.Button29.TabIndex = 26
        Me.Button29.Text = "..."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 283)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "2D贴图7-3"
        '
        'TextBox54
        '
        Me.TextBox54.Location = New System.Drawing.Point(100, 280)
        Me.TextBox54.Size = New System.Drawing.Size(400, 21)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.TabIndex = 28
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(506, 279)
        Me.Button31.Size = New System.Drawing.Size(40, 23)
        Me.Button31.Name = "Button31"
        Me.Button31.TabIndex = 29
        Me.Button31.Text = "..."
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 313)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "2D贴图7-4"
        '
        'TextBox55
        '
        Me.TextBox55.Location = New System.Drawing.Point(100, 310)
        Me.TextBox55.Size = New System.Drawing.Size(400, 21)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.TabIndex = 31
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(506, 309)
        Me.Button32.Size = New System.Drawing.Size(40, 23)
        Me.Button32.Name = "Button32"
        Me.Button32.TabIndex = 32
        Me.Button32.Text = "..."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(570, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "动作"
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Location = New System.Drawing.Point(620, 10)
        Me.ComboBox9.Size = New System.Drawing.Size(100, 20)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.TabIndex = 34
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(570, 43)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "3D行"
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.Location = New System.Drawing.Point(620, 40)
        Me.ComboBox10.Size = New System.Drawing.Size(100, 20)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.TabIndex = 36
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(570, 73)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "2D行"
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.Location = New System.Drawing.Point(620, 70)
        Me.ComboBox13.Size = New System.Drawing.Size(100, 20)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.TabIndex = 38
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(570, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "2D7行"
        '
        'ComboBox16
        '
        Me.ComboBox16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox16.Location = New System.Drawing.Point(620, 100)
        Me.ComboBox16.Size = New System.Drawing.Size(100, 20)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.TabIndex = 40
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 346)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "说明"
        '
        'TextBox56
        '
        Me.TextBox56.Multiline = True
        Me.TextBox56.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox56.Location = New System.Drawing.Point(100, 343)
        Me.TextBox56.Size = New System.Drawing.Size(446, 200)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.TabIndex = 42
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(570, 343)
        Me.Button30.Size = New System.Drawing.Size(150, 30)
        Me.Button30.Name = "Button30"
        Me.Button30.TabIndex = 43
        Me.Button30.Text = "生成补丁"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 672)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CheckBox13)
        Me.Controls.Add(Me.CheckBox14)
        Me.Name = "Form1"
        Me.Text = "模组编辑器"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBox16 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox56 As System.Windows.Forms.TextBox
    Friend WithEvents Button30 As System.Windows.Forms.Button

End Class
