Namespace MyRouting
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LevelZoom = New System.Windows.Forms.Label()
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar()
        Me.pictureBoxImage = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CstOn = New System.Windows.Forms.CheckBox()
        Me.TxtOn = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.BgOn = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.DrawOn = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NodeMove = New System.Windows.Forms.RadioButton()
        Me.DeleteNPair = New System.Windows.Forms.RadioButton()
        Me.AddNPair = New System.Windows.Forms.RadioButton()
        Me.SelectNPair = New System.Windows.Forms.RadioButton()
        Me.CheckXY = New System.Windows.Forms.RadioButton()
        Me.DeleteNode = New System.Windows.Forms.RadioButton()
        Me.AddNode = New System.Windows.Forms.RadioButton()
        Me.SelectNode1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Nc_type = New System.Windows.Forms.ComboBox()
        Me.Nc_idx = New System.Windows.Forms.TextBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Nc_cost2 = New System.Windows.Forms.TextBox()
        Me.Nc_cost1 = New System.Windows.Forms.TextBox()
        Me.Nc_n2 = New System.Windows.Forms.TextBox()
        Me.Nc_n1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Nc_id = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Node1_Txt3 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Node1_idx = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Node1_Txt2 = New System.Windows.Forms.ComboBox()
        Me.Node1_type = New System.Windows.Forms.ComboBox()
        Me.Node1_Txt1 = New System.Windows.Forms.TextBox()
        Me.Node1_y = New System.Windows.Forms.TextBox()
        Me.Node1_x = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Node1_id = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.RsltMs = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.RsltSec = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.RsltDist2 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.RsltDist1 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.RsltTime = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Text1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Text3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Index = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SearchWord = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LogicType = New System.Windows.Forms.ComboBox()
        Me.UseCost2 = New System.Windows.Forms.RadioButton()
        Me.UseCost1 = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Speed03 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Speed02 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Speed01 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.SelectNodeEnd = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SelectNodeStart = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SR_Node2_Txt1 = New System.Windows.Forms.TextBox()
        Me.SR_Node1_idx = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SR_Node2_idx = New System.Windows.Forms.TextBox()
        Me.SR_Node1_Txt1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SR_Node2_id = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.SR_Node1_id = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LabelProg = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.RsltMsM = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RsltSecM = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.RsltDist2M = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.RsltDist1M = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.RsltTimeM = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.StartId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoalId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dist1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dist2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartTxt1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartTxt2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartTxt3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoalTxt1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoalTxt2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoalTxt3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ThreadNum = New System.Windows.Forms.ComboBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.SetZoom = New System.Windows.Forms.ComboBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.SettingText = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.LabelAbout = New System.Windows.Forms.Label()
        Me.Jyokyo = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Button15 = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.pictureBoxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.VScrollBar1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pictureBoxImage)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Jyokyo)
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'VScrollBar1
        '
        resources.ApplyResources(Me.VScrollBar1, "VScrollBar1")
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Maximum = 10
        Me.VScrollBar1.Minimum = 1
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Value = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.HScrollBar1)
        Me.Panel3.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'HScrollBar1
        '
        resources.ApplyResources(Me.HScrollBar1, "HScrollBar1")
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Maximum = 10
        Me.HScrollBar1.Minimum = 1
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Value = 1
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.Controls.Add(Me.LevelZoom)
        Me.Panel2.Controls.Add(Me.VScrollBar2)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'LevelZoom
        '
        resources.ApplyResources(Me.LevelZoom, "LevelZoom")
        Me.LevelZoom.ForeColor = System.Drawing.Color.Purple
        Me.LevelZoom.Name = "LevelZoom"
        '
        'VScrollBar2
        '
        Me.VScrollBar2.LargeChange = 1
        resources.ApplyResources(Me.VScrollBar2, "VScrollBar2")
        Me.VScrollBar2.Maximum = 20
        Me.VScrollBar2.Minimum = 1
        Me.VScrollBar2.Name = "VScrollBar2"
        Me.VScrollBar2.Value = 1
        '
        'pictureBoxImage
        '
        resources.ApplyResources(Me.pictureBoxImage, "pictureBoxImage")
        Me.pictureBoxImage.Name = "pictureBoxImage"
        Me.pictureBoxImage.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CstOn)
        Me.GroupBox3.Controls.Add(Me.TxtOn)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.BgOn)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.DrawOn)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'CstOn
        '
        resources.ApplyResources(Me.CstOn, "CstOn")
        Me.CstOn.Checked = True
        Me.CstOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CstOn.Name = "CstOn"
        Me.CstOn.UseVisualStyleBackColor = True
        '
        'TxtOn
        '
        resources.ApplyResources(Me.TxtOn, "TxtOn")
        Me.TxtOn.Checked = True
        Me.TxtOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TxtOn.Name = "TxtOn"
        Me.TxtOn.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'BgOn
        '
        resources.ApplyResources(Me.BgOn, "BgOn")
        Me.BgOn.Checked = True
        Me.BgOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BgOn.Name = "BgOn"
        Me.BgOn.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'DrawOn
        '
        resources.ApplyResources(Me.DrawOn, "DrawOn")
        Me.DrawOn.Checked = True
        Me.DrawOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DrawOn.Name = "DrawOn"
        Me.DrawOn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NodeMove)
        Me.GroupBox1.Controls.Add(Me.DeleteNPair)
        Me.GroupBox1.Controls.Add(Me.AddNPair)
        Me.GroupBox1.Controls.Add(Me.SelectNPair)
        Me.GroupBox1.Controls.Add(Me.CheckXY)
        Me.GroupBox1.Controls.Add(Me.DeleteNode)
        Me.GroupBox1.Controls.Add(Me.AddNode)
        Me.GroupBox1.Controls.Add(Me.SelectNode1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'NodeMove
        '
        resources.ApplyResources(Me.NodeMove, "NodeMove")
        Me.NodeMove.Name = "NodeMove"
        Me.NodeMove.UseVisualStyleBackColor = True
        '
        'DeleteNPair
        '
        resources.ApplyResources(Me.DeleteNPair, "DeleteNPair")
        Me.DeleteNPair.Name = "DeleteNPair"
        Me.DeleteNPair.UseVisualStyleBackColor = True
        '
        'AddNPair
        '
        resources.ApplyResources(Me.AddNPair, "AddNPair")
        Me.AddNPair.Name = "AddNPair"
        Me.AddNPair.UseVisualStyleBackColor = True
        '
        'SelectNPair
        '
        resources.ApplyResources(Me.SelectNPair, "SelectNPair")
        Me.SelectNPair.Name = "SelectNPair"
        Me.SelectNPair.UseVisualStyleBackColor = True
        '
        'CheckXY
        '
        resources.ApplyResources(Me.CheckXY, "CheckXY")
        Me.CheckXY.Checked = True
        Me.CheckXY.Name = "CheckXY"
        Me.CheckXY.TabStop = True
        Me.CheckXY.UseVisualStyleBackColor = True
        '
        'DeleteNode
        '
        resources.ApplyResources(Me.DeleteNode, "DeleteNode")
        Me.DeleteNode.Name = "DeleteNode"
        Me.DeleteNode.UseVisualStyleBackColor = True
        '
        'AddNode
        '
        resources.ApplyResources(Me.AddNode, "AddNode")
        Me.AddNode.Name = "AddNode"
        Me.AddNode.UseVisualStyleBackColor = True
        '
        'SelectNode1
        '
        resources.ApplyResources(Me.SelectNode1, "SelectNode1")
        Me.SelectNode1.Name = "SelectNode1"
        Me.SelectNode1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Nc_type)
        Me.GroupBox4.Controls.Add(Me.Nc_idx)
        Me.GroupBox4.Controls.Add(Me.Button9)
        Me.GroupBox4.Controls.Add(Me.Nc_cost2)
        Me.GroupBox4.Controls.Add(Me.Nc_cost1)
        Me.GroupBox4.Controls.Add(Me.Nc_n2)
        Me.GroupBox4.Controls.Add(Me.Nc_n1)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Nc_id)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label22.Name = "Label22"
        '
        'Nc_type
        '
        Me.Nc_type.FormattingEnabled = True
        resources.ApplyResources(Me.Nc_type, "Nc_type")
        Me.Nc_type.Name = "Nc_type"
        '
        'Nc_idx
        '
        Me.Nc_idx.BackColor = System.Drawing.Color.Gainsboro
        Me.Nc_idx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nc_idx.ForeColor = System.Drawing.SystemColors.InactiveCaption
        resources.ApplyResources(Me.Nc_idx, "Nc_idx")
        Me.Nc_idx.Name = "Nc_idx"
        Me.Nc_idx.ReadOnly = True
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Nc_cost2
        '
        resources.ApplyResources(Me.Nc_cost2, "Nc_cost2")
        Me.Nc_cost2.Name = "Nc_cost2"
        '
        'Nc_cost1
        '
        resources.ApplyResources(Me.Nc_cost1, "Nc_cost1")
        Me.Nc_cost1.Name = "Nc_cost1"
        '
        'Nc_n2
        '
        resources.ApplyResources(Me.Nc_n2, "Nc_n2")
        Me.Nc_n2.Name = "Nc_n2"
        Me.Nc_n2.ReadOnly = True
        '
        'Nc_n1
        '
        resources.ApplyResources(Me.Nc_n1, "Nc_n1")
        Me.Nc_n1.Name = "Nc_n1"
        Me.Nc_n1.ReadOnly = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Nc_id
        '
        resources.ApplyResources(Me.Nc_id, "Nc_id")
        Me.Nc_id.Name = "Nc_id"
        Me.Nc_id.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Node1_Txt3)
        Me.GroupBox2.Controls.Add(Me.Button5)
        Me.GroupBox2.Controls.Add(Me.Node1_idx)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Node1_Txt2)
        Me.GroupBox2.Controls.Add(Me.Node1_type)
        Me.GroupBox2.Controls.Add(Me.Node1_Txt1)
        Me.GroupBox2.Controls.Add(Me.Node1_y)
        Me.GroupBox2.Controls.Add(Me.Node1_x)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Node1_id)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label21.Name = "Label21"
        '
        'Node1_Txt3
        '
        resources.ApplyResources(Me.Node1_Txt3, "Node1_Txt3")
        Me.Node1_Txt3.Name = "Node1_Txt3"
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Node1_idx
        '
        Me.Node1_idx.BackColor = System.Drawing.Color.Gainsboro
        Me.Node1_idx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Node1_idx.ForeColor = System.Drawing.SystemColors.InactiveCaption
        resources.ApplyResources(Me.Node1_idx, "Node1_idx")
        Me.Node1_idx.Name = "Node1_idx"
        Me.Node1_idx.ReadOnly = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Node1_Txt2
        '
        Me.Node1_Txt2.FormattingEnabled = True
        resources.ApplyResources(Me.Node1_Txt2, "Node1_Txt2")
        Me.Node1_Txt2.Name = "Node1_Txt2"
        '
        'Node1_type
        '
        Me.Node1_type.FormattingEnabled = True
        resources.ApplyResources(Me.Node1_type, "Node1_type")
        Me.Node1_type.Name = "Node1_type"
        '
        'Node1_Txt1
        '
        resources.ApplyResources(Me.Node1_Txt1, "Node1_Txt1")
        Me.Node1_Txt1.Name = "Node1_Txt1"
        '
        'Node1_y
        '
        resources.ApplyResources(Me.Node1_y, "Node1_y")
        Me.Node1_y.Name = "Node1_y"
        Me.Node1_y.ReadOnly = True
        '
        'Node1_x
        '
        resources.ApplyResources(Me.Node1_x, "Node1_x")
        Me.Node1_x.Name = "Node1_x"
        Me.Node1_x.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Node1_id
        '
        resources.ApplyResources(Me.Node1_id, "Node1_id")
        Me.Node1_id.Name = "Node1_id"
        Me.Node1_id.ReadOnly = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.DataGridView2)
        Me.TabPage2.Controls.Add(Me.SearchWord)
        Me.TabPage2.Controls.Add(Me.Label28)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label38)
        Me.GroupBox7.Controls.Add(Me.RsltMs)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.RsltSec)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.RsltDist2)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Controls.Add(Me.RsltDist1)
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Controls.Add(Me.RsltTime)
        Me.GroupBox7.Controls.Add(Me.Label27)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label38.Name = "Label38"
        '
        'RsltMs
        '
        Me.RsltMs.BackColor = System.Drawing.Color.Gainsboro
        Me.RsltMs.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.RsltMs, "RsltMs")
        Me.RsltMs.Name = "RsltMs"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label30.Name = "Label30"
        '
        'RsltSec
        '
        Me.RsltSec.BackColor = System.Drawing.Color.Gainsboro
        Me.RsltSec.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.RsltSec, "RsltSec")
        Me.RsltSec.Name = "RsltSec"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label29.Name = "Label29"
        '
        'RsltDist2
        '
        resources.ApplyResources(Me.RsltDist2, "RsltDist2")
        Me.RsltDist2.Name = "RsltDist2"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'RsltDist1
        '
        resources.ApplyResources(Me.RsltDist1, "RsltDist1")
        Me.RsltDist1.Name = "RsltDist1"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'RsltTime
        '
        resources.ApplyResources(Me.RsltTime, "RsltTime")
        Me.RsltTime.Name = "RsltTime"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Text1, Me.Text2, Me.Text3, Me.Id, Me.Index, Me.Type, Me.X, Me.Y})
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        '
        'Text1
        '
        resources.ApplyResources(Me.Text1, "Text1")
        Me.Text1.Name = "Text1"
        Me.Text1.ReadOnly = True
        '
        'Text2
        '
        resources.ApplyResources(Me.Text2, "Text2")
        Me.Text2.Name = "Text2"
        Me.Text2.ReadOnly = True
        '
        'Text3
        '
        resources.ApplyResources(Me.Text3, "Text3")
        Me.Text3.Name = "Text3"
        Me.Text3.ReadOnly = True
        '
        'Id
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Id.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.Id, "Id")
        Me.Id.Name = "Id"
        Me.Id.ReadOnly = True
        '
        'Index
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Index.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.Index, "Index")
        Me.Index.Name = "Index"
        Me.Index.ReadOnly = True
        '
        'Type
        '
        resources.ApplyResources(Me.Type, "Type")
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        '
        'X
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.X.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.X, "X")
        Me.X.Name = "X"
        Me.X.ReadOnly = True
        '
        'Y
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Y.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.Y, "Y")
        Me.Y.Name = "Y"
        Me.Y.ReadOnly = True
        '
        'SearchWord
        '
        resources.ApplyResources(Me.SearchWord, "SearchWord")
        Me.SearchWord.Name = "SearchWord"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label31)
        Me.GroupBox5.Controls.Add(Me.LogicType)
        Me.GroupBox5.Controls.Add(Me.UseCost2)
        Me.GroupBox5.Controls.Add(Me.UseCost1)
        Me.GroupBox5.Controls.Add(Me.Button1)
        Me.GroupBox5.Controls.Add(Me.Speed03)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Speed02)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Speed01)
        Me.GroupBox5.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'LogicType
        '
        Me.LogicType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LogicType.FormattingEnabled = True
        resources.ApplyResources(Me.LogicType, "LogicType")
        Me.LogicType.Name = "LogicType"
        '
        'UseCost2
        '
        resources.ApplyResources(Me.UseCost2, "UseCost2")
        Me.UseCost2.Name = "UseCost2"
        Me.UseCost2.UseVisualStyleBackColor = True
        '
        'UseCost1
        '
        resources.ApplyResources(Me.UseCost1, "UseCost1")
        Me.UseCost1.Checked = True
        Me.UseCost1.Name = "UseCost1"
        Me.UseCost1.TabStop = True
        Me.UseCost1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Speed03
        '
        resources.ApplyResources(Me.Speed03, "Speed03")
        Me.Speed03.Name = "Speed03"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Speed02
        '
        resources.ApplyResources(Me.Speed02, "Speed02")
        Me.Speed02.Name = "Speed02"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Speed01
        '
        resources.ApplyResources(Me.Speed01, "Speed01")
        Me.Speed01.Name = "Speed01"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.SelectNodeEnd)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.SelectNodeStart)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.SR_Node2_Txt1)
        Me.GroupBox6.Controls.Add(Me.SR_Node1_idx)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.SR_Node2_idx)
        Me.GroupBox6.Controls.Add(Me.SR_Node1_Txt1)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.SR_Node2_id)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.SR_Node1_id)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'SelectNodeEnd
        '
        resources.ApplyResources(Me.SelectNodeEnd, "SelectNodeEnd")
        Me.SelectNodeEnd.Name = "SelectNodeEnd"
        Me.SelectNodeEnd.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label8.Name = "Label8"
        '
        'SelectNodeStart
        '
        resources.ApplyResources(Me.SelectNodeStart, "SelectNodeStart")
        Me.SelectNodeStart.Checked = True
        Me.SelectNodeStart.Name = "SelectNodeStart"
        Me.SelectNodeStart.TabStop = True
        Me.SelectNodeStart.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label7.Name = "Label7"
        '
        'SR_Node2_Txt1
        '
        resources.ApplyResources(Me.SR_Node2_Txt1, "SR_Node2_Txt1")
        Me.SR_Node2_Txt1.Name = "SR_Node2_Txt1"
        Me.SR_Node2_Txt1.ReadOnly = True
        '
        'SR_Node1_idx
        '
        Me.SR_Node1_idx.BackColor = System.Drawing.Color.Gainsboro
        Me.SR_Node1_idx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SR_Node1_idx.ForeColor = System.Drawing.SystemColors.InactiveCaption
        resources.ApplyResources(Me.SR_Node1_idx, "SR_Node1_idx")
        Me.SR_Node1_idx.Name = "SR_Node1_idx"
        Me.SR_Node1_idx.ReadOnly = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'SR_Node2_idx
        '
        Me.SR_Node2_idx.BackColor = System.Drawing.Color.Gainsboro
        Me.SR_Node2_idx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SR_Node2_idx.ForeColor = System.Drawing.SystemColors.InactiveCaption
        resources.ApplyResources(Me.SR_Node2_idx, "SR_Node2_idx")
        Me.SR_Node2_idx.Name = "SR_Node2_idx"
        Me.SR_Node2_idx.ReadOnly = True
        '
        'SR_Node1_Txt1
        '
        resources.ApplyResources(Me.SR_Node1_Txt1, "SR_Node1_Txt1")
        Me.SR_Node1_Txt1.Name = "SR_Node1_Txt1"
        Me.SR_Node1_Txt1.ReadOnly = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'SR_Node2_id
        '
        resources.ApplyResources(Me.SR_Node2_id, "SR_Node2_id")
        Me.SR_Node2_id.Name = "SR_Node2_id"
        Me.SR_Node2_id.ReadOnly = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'SR_Node1_id
        '
        resources.ApplyResources(Me.SR_Node1_id, "SR_Node1_id")
        Me.SR_Node1_id.Name = "SR_Node1_id"
        Me.SR_Node1_id.ReadOnly = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage3.Controls.Add(Me.LabelProg)
        Me.TabPage3.Controls.Add(Me.ProgressBar1)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'LabelProg
        '
        resources.ApplyResources(Me.LabelProg, "LabelProg")
        Me.LabelProg.Name = "LabelProg"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Step = 1
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label39)
        Me.GroupBox9.Controls.Add(Me.RsltMsM)
        Me.GroupBox9.Controls.Add(Me.Label32)
        Me.GroupBox9.Controls.Add(Me.RsltSecM)
        Me.GroupBox9.Controls.Add(Me.Label33)
        Me.GroupBox9.Controls.Add(Me.RsltDist2M)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Controls.Add(Me.RsltDist1M)
        Me.GroupBox9.Controls.Add(Me.Label35)
        Me.GroupBox9.Controls.Add(Me.RsltTimeM)
        Me.GroupBox9.Controls.Add(Me.Label36)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label39.Name = "Label39"
        '
        'RsltMsM
        '
        Me.RsltMsM.BackColor = System.Drawing.Color.Gainsboro
        Me.RsltMsM.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.RsltMsM, "RsltMsM")
        Me.RsltMsM.Name = "RsltMsM"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label32.Name = "Label32"
        '
        'RsltSecM
        '
        Me.RsltSecM.BackColor = System.Drawing.Color.Gainsboro
        Me.RsltSecM.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.RsltSecM, "RsltSecM")
        Me.RsltSecM.Name = "RsltSecM"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label33.Name = "Label33"
        '
        'RsltDist2M
        '
        resources.ApplyResources(Me.RsltDist2M, "RsltDist2M")
        Me.RsltDist2M.Name = "RsltDist2M"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'RsltDist1M
        '
        resources.ApplyResources(Me.RsltDist1M, "RsltDist1M")
        Me.RsltDist1M.Name = "RsltDist1M"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'RsltTimeM
        '
        resources.ApplyResources(Me.RsltTimeM, "RsltTimeM")
        Me.RsltTimeM.Name = "RsltTimeM"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.StartId, Me.GoalId, Me.Time, Me.Dist1, Me.Dist2, Me.StartTxt1, Me.StartTxt2, Me.StartTxt3, Me.GoalTxt1, Me.GoalTxt2, Me.GoalTxt3})
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        '
        'StartId
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.StartId.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.StartId, "StartId")
        Me.StartId.Name = "StartId"
        Me.StartId.ReadOnly = True
        '
        'GoalId
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.GoalId.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.GoalId, "GoalId")
        Me.GoalId.Name = "GoalId"
        Me.GoalId.ReadOnly = True
        '
        'Time
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Time.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Time, "Time")
        Me.Time.Name = "Time"
        Me.Time.ReadOnly = True
        '
        'Dist1
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Dist1.DefaultCellStyle = DataGridViewCellStyle8
        resources.ApplyResources(Me.Dist1, "Dist1")
        Me.Dist1.Name = "Dist1"
        Me.Dist1.ReadOnly = True
        '
        'Dist2
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Dist2.DefaultCellStyle = DataGridViewCellStyle9
        resources.ApplyResources(Me.Dist2, "Dist2")
        Me.Dist2.Name = "Dist2"
        Me.Dist2.ReadOnly = True
        '
        'StartTxt1
        '
        resources.ApplyResources(Me.StartTxt1, "StartTxt1")
        Me.StartTxt1.Name = "StartTxt1"
        Me.StartTxt1.ReadOnly = True
        '
        'StartTxt2
        '
        resources.ApplyResources(Me.StartTxt2, "StartTxt2")
        Me.StartTxt2.Name = "StartTxt2"
        Me.StartTxt2.ReadOnly = True
        '
        'StartTxt3
        '
        resources.ApplyResources(Me.StartTxt3, "StartTxt3")
        Me.StartTxt3.Name = "StartTxt3"
        Me.StartTxt3.ReadOnly = True
        '
        'GoalTxt1
        '
        resources.ApplyResources(Me.GoalTxt1, "GoalTxt1")
        Me.GoalTxt1.Name = "GoalTxt1"
        Me.GoalTxt1.ReadOnly = True
        '
        'GoalTxt2
        '
        resources.ApplyResources(Me.GoalTxt2, "GoalTxt2")
        Me.GoalTxt2.Name = "GoalTxt2"
        Me.GoalTxt2.ReadOnly = True
        '
        'GoalTxt3
        '
        resources.ApplyResources(Me.GoalTxt3, "GoalTxt3")
        Me.GoalTxt3.Name = "GoalTxt3"
        Me.GoalTxt3.ReadOnly = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.Controls.Add(Me.ThreadNum)
        Me.GroupBox8.Controls.Add(Me.Button14)
        Me.GroupBox8.Controls.Add(Me.Button13)
        Me.GroupBox8.Controls.Add(Me.Button6)
        Me.GroupBox8.Controls.Add(Me.Button7)
        Me.GroupBox8.Controls.Add(Me.Button10)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'ThreadNum
        '
        Me.ThreadNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ThreadNum.FormattingEnabled = True
        resources.ApplyResources(Me.ThreadNum, "ThreadNum")
        Me.ThreadNum.Name = "ThreadNum"
        '
        'Button14
        '
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Name = "Button14"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button13
        '
        resources.ApplyResources(Me.Button13, "Button13")
        Me.Button13.Name = "Button13"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage6.Controls.Add(Me.Button15)
        Me.TabPage6.Controls.Add(Me.Button12)
        Me.TabPage6.Controls.Add(Me.SetZoom)
        Me.TabPage6.Controls.Add(Me.Button11)
        Me.TabPage6.Controls.Add(Me.Button2)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'SetZoom
        '
        Me.SetZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SetZoom.FormattingEnabled = True
        resources.ApplyResources(Me.SetZoom, "SetZoom")
        Me.SetZoom.Name = "SetZoom"
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.Name = "Button11"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage5.Controls.Add(Me.Button8)
        Me.TabPage5.Controls.Add(Me.SettingText)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'SettingText
        '
        Me.SettingText.BackColor = System.Drawing.Color.FloralWhite
        resources.ApplyResources(Me.SettingText, "SettingText")
        Me.SettingText.ForeColor = System.Drawing.Color.Navy
        Me.SettingText.Name = "SettingText"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage4.Controls.Add(Me.LabelAbout)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        '
        'LabelAbout
        '
        resources.ApplyResources(Me.LabelAbout, "LabelAbout")
        Me.LabelAbout.ForeColor = System.Drawing.Color.DarkViolet
        Me.LabelAbout.Name = "LabelAbout"
        '
        'Jyokyo
        '
        Me.Jyokyo.BackColor = System.Drawing.SystemColors.MenuText
        resources.ApplyResources(Me.Jyokyo, "Jyokyo")
        Me.Jyokyo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Jyokyo.Name = "Jyokyo"
        '
        'BackgroundWorker1
        '
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.Name = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Form1"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.pictureBoxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
