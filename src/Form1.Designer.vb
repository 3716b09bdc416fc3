<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Text13 As System.Windows.Forms.TextBox
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Combo8 As System.Windows.Forms.ComboBox
    Public WithEvents Combo_REC_COUNT As System.Windows.Forms.ComboBox
    Public WithEvents Combo_ACC_FS As System.Windows.Forms.ComboBox
    Public WithEvents BTN_MNT As System.Windows.Forms.Button
    Public WithEvents Text_L_Z As System.Windows.Forms.TextBox
    Public WithEvents Text_L_Y As System.Windows.Forms.TextBox
    Public WithEvents Text_L_X As System.Windows.Forms.TextBox
    Public WithEvents Combo_SR As System.Windows.Forms.ComboBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Combo14 As System.Windows.Forms.ComboBox
    Public WithEvents Combo13 As System.Windows.Forms.ComboBox
    Public WithEvents Combo12 As System.Windows.Forms.ComboBox
    Public WithEvents Text_LogStartTime As System.Windows.Forms.TextBox
    Public WithEvents Text_LogMeasureInterval As System.Windows.Forms.TextBox
    Public WithEvents Text_LogMeasureCount As System.Windows.Forms.TextBox
    Public WithEvents BTN_DownLoad As System.Windows.Forms.Button
    Public WithEvents MeasureStart As System.Windows.Forms.Button
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents BTN_SetupRTC As System.Windows.Forms.Button
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents MeasureStop As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents BTN_FolderSelect As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label_ACC_UP As System.Windows.Forms.Label
    Public WithEvents Label_ACC_DW As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Text_LogMeasureAcc As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents ComboBox_GraphWidth As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Combo_Measure_Mode As System.Windows.Forms.ComboBox
    Public WithEvents Combo_Acc_Trig As System.Windows.Forms.ComboBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Text_Frames As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Public WithEvents Label20 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
    Me.Check3 = New System.Windows.Forms.CheckBox()
    Me.Check2 = New System.Windows.Forms.CheckBox()
    Me.Check1 = New System.Windows.Forms.CheckBox()
    Me.Text7 = New System.Windows.Forms.TextBox()
    Me.Text13 = New System.Windows.Forms.TextBox()
    Me.Command6 = New System.Windows.Forms.Button()
    Me.Combo8 = New System.Windows.Forms.ComboBox()
    Me.Combo_REC_COUNT = New System.Windows.Forms.ComboBox()
    Me.Combo_ACC_FS = New System.Windows.Forms.ComboBox()
    Me.BTN_MNT = New System.Windows.Forms.Button()
    Me.Text_L_Z = New System.Windows.Forms.TextBox()
    Me.Text_L_Y = New System.Windows.Forms.TextBox()
    Me.Text_L_X = New System.Windows.Forms.TextBox()
    Me.Combo_SR = New System.Windows.Forms.ComboBox()
    Me.Text5 = New System.Windows.Forms.TextBox()
    Me.Frame2 = New System.Windows.Forms.GroupBox()
    Me.Text_Frames = New System.Windows.Forms.TextBox()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.Text_LogMeasureAcc = New System.Windows.Forms.TextBox()
    Me.BTN_FolderSelect = New System.Windows.Forms.Button()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Text_LogStartTime = New System.Windows.Forms.TextBox()
    Me.Text_LogMeasureInterval = New System.Windows.Forms.TextBox()
    Me.Text_LogMeasureCount = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.BTN_DownLoad = New System.Windows.Forms.Button()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Combo14 = New System.Windows.Forms.ComboBox()
    Me.Combo13 = New System.Windows.Forms.ComboBox()
    Me.Combo12 = New System.Windows.Forms.ComboBox()
    Me.MeasureStart = New System.Windows.Forms.Button()
    Me.Label28 = New System.Windows.Forms.Label()
    Me.Label27 = New System.Windows.Forms.Label()
    Me.Label26 = New System.Windows.Forms.Label()
    Me.Text9 = New System.Windows.Forms.TextBox()
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.BTN_SetupRTC = New System.Windows.Forms.Button()
    Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.ComboBox1 = New System.Windows.Forms.ComboBox()
    Me.ComboBox2 = New System.Windows.Forms.ComboBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.TextBox2 = New System.Windows.Forms.TextBox()
    Me.MeasureStop = New System.Windows.Forms.Button()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.Combo_Measure_Mode = New System.Windows.Forms.ComboBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.Combo_Acc_Trig = New System.Windows.Forms.ComboBox()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label_ACC_UP = New System.Windows.Forms.Label()
    Me.Label_ACC_DW = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.ComboBox_GraphWidth = New System.Windows.Forms.ComboBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.Frame2.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.Panel5.SuspendLayout()
    Me.SuspendLayout()
    '
    'Check3
    '
    Me.Check3.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Check3.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Check3, "Check3")
    Me.Check3.ForeColor = System.Drawing.Color.Black
    Me.Check3.Name = "Check3"
    Me.Check3.UseVisualStyleBackColor = False
    '
    'Check2
    '
    Me.Check2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Check2, "Check2")
    Me.Check2.ForeColor = System.Drawing.Color.Black
    Me.Check2.Name = "Check2"
    Me.Check2.UseVisualStyleBackColor = False
    '
    'Check1
    '
    Me.Check1.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Check1, "Check1")
    Me.Check1.ForeColor = System.Drawing.Color.Black
    Me.Check1.Name = "Check1"
    Me.Check1.UseVisualStyleBackColor = False
    '
    'Text7
    '
    Me.Text7.AcceptsReturn = True
    Me.Text7.BackColor = System.Drawing.SystemColors.Window
    Me.Text7.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text7, "Text7")
    Me.Text7.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text7.Name = "Text7"
    '
    'Text13
    '
    Me.Text13.AcceptsReturn = True
    Me.Text13.BackColor = System.Drawing.SystemColors.Window
    Me.Text13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text13.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text13, "Text13")
    Me.Text13.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text13.Name = "Text13"
    Me.Text13.ReadOnly = True
    '
    'Command6
    '
    Me.Command6.BackColor = System.Drawing.SystemColors.Control
    Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Command6, "Command6")
    Me.Command6.ForeColor = System.Drawing.Color.OrangeRed
    Me.Command6.Name = "Command6"
    Me.Command6.UseVisualStyleBackColor = False
    '
    'Combo8
    '
    Me.Combo8.BackColor = System.Drawing.SystemColors.Window
    Me.Combo8.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo8, "Combo8")
    Me.Combo8.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo8.Name = "Combo8"
    '
    'Combo_REC_COUNT
    '
    Me.Combo_REC_COUNT.BackColor = System.Drawing.SystemColors.Window
    Me.Combo_REC_COUNT.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo_REC_COUNT, "Combo_REC_COUNT")
    Me.Combo_REC_COUNT.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo_REC_COUNT.Name = "Combo_REC_COUNT"
    '
    'Combo_ACC_FS
    '
    Me.Combo_ACC_FS.BackColor = System.Drawing.SystemColors.Window
    Me.Combo_ACC_FS.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo_ACC_FS, "Combo_ACC_FS")
    Me.Combo_ACC_FS.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo_ACC_FS.Name = "Combo_ACC_FS"
    '
    'BTN_MNT
    '
    Me.BTN_MNT.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_MNT.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.BTN_MNT, "BTN_MNT")
    Me.BTN_MNT.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_MNT.Name = "BTN_MNT"
    Me.BTN_MNT.UseVisualStyleBackColor = False
    '
    'Text_L_Z
    '
    Me.Text_L_Z.AcceptsReturn = True
    Me.Text_L_Z.BackColor = System.Drawing.SystemColors.Window
    Me.Text_L_Z.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_L_Z, "Text_L_Z")
    Me.Text_L_Z.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_L_Z.Name = "Text_L_Z"
    '
    'Text_L_Y
    '
    Me.Text_L_Y.AcceptsReturn = True
    Me.Text_L_Y.BackColor = System.Drawing.SystemColors.Window
    Me.Text_L_Y.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_L_Y, "Text_L_Y")
    Me.Text_L_Y.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_L_Y.Name = "Text_L_Y"
    '
    'Text_L_X
    '
    Me.Text_L_X.AcceptsReturn = True
    Me.Text_L_X.BackColor = System.Drawing.SystemColors.Window
    Me.Text_L_X.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_L_X, "Text_L_X")
    Me.Text_L_X.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_L_X.Name = "Text_L_X"
    '
    'Combo_SR
    '
    Me.Combo_SR.BackColor = System.Drawing.SystemColors.Window
    Me.Combo_SR.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo_SR, "Combo_SR")
    Me.Combo_SR.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo_SR.Name = "Combo_SR"
    '
    'Text5
    '
    Me.Text5.AcceptsReturn = True
    Me.Text5.BackColor = System.Drawing.SystemColors.Window
    Me.Text5.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text5, "Text5")
    Me.Text5.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text5.Name = "Text5"
    '
    'Frame2
    '
    Me.Frame2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Frame2.Controls.Add(Me.Text_Frames)
    Me.Frame2.Controls.Add(Me.Label18)
    Me.Frame2.Controls.Add(Me.Text_LogMeasureAcc)
    Me.Frame2.Controls.Add(Me.BTN_FolderSelect)
    Me.Frame2.Controls.Add(Me.Label6)
    Me.Frame2.Controls.Add(Me.Text_LogStartTime)
    Me.Frame2.Controls.Add(Me.Text_LogMeasureInterval)
    Me.Frame2.Controls.Add(Me.Text_LogMeasureCount)
    Me.Frame2.Controls.Add(Me.Label8)
    Me.Frame2.Controls.Add(Me.BTN_DownLoad)
    Me.Frame2.Controls.Add(Me.Label4)
    Me.Frame2.Controls.Add(Me.Label7)
    resources.ApplyResources(Me.Frame2, "Frame2")
    Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame2.Name = "Frame2"
    Me.Frame2.TabStop = False
    '
    'Text_Frames
    '
    Me.Text_Frames.AcceptsReturn = True
    Me.Text_Frames.BackColor = System.Drawing.SystemColors.Window
    Me.Text_Frames.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text_Frames.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_Frames, "Text_Frames")
    Me.Text_Frames.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_Frames.Name = "Text_Frames"
    Me.Text_Frames.ReadOnly = True
    '
    'Label18
    '
    Me.Label18.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label18, "Label18")
    Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label18.Name = "Label18"
    '
    'Text_LogMeasureAcc
    '
    Me.Text_LogMeasureAcc.AcceptsReturn = True
    Me.Text_LogMeasureAcc.BackColor = System.Drawing.SystemColors.Window
    Me.Text_LogMeasureAcc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text_LogMeasureAcc.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_LogMeasureAcc, "Text_LogMeasureAcc")
    Me.Text_LogMeasureAcc.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_LogMeasureAcc.Name = "Text_LogMeasureAcc"
    Me.Text_LogMeasureAcc.ReadOnly = True
    '
    'BTN_FolderSelect
    '
    Me.BTN_FolderSelect.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_FolderSelect.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.BTN_FolderSelect, "BTN_FolderSelect")
    Me.BTN_FolderSelect.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_FolderSelect.Name = "BTN_FolderSelect"
    Me.BTN_FolderSelect.UseVisualStyleBackColor = False
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label6, "Label6")
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Name = "Label6"
    '
    'Text_LogStartTime
    '
    Me.Text_LogStartTime.AcceptsReturn = True
    Me.Text_LogStartTime.BackColor = System.Drawing.SystemColors.Window
    Me.Text_LogStartTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text_LogStartTime.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_LogStartTime, "Text_LogStartTime")
    Me.Text_LogStartTime.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_LogStartTime.Name = "Text_LogStartTime"
    Me.Text_LogStartTime.ReadOnly = True
    '
    'Text_LogMeasureInterval
    '
    Me.Text_LogMeasureInterval.AcceptsReturn = True
    Me.Text_LogMeasureInterval.BackColor = System.Drawing.SystemColors.Window
    Me.Text_LogMeasureInterval.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text_LogMeasureInterval.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_LogMeasureInterval, "Text_LogMeasureInterval")
    Me.Text_LogMeasureInterval.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_LogMeasureInterval.Name = "Text_LogMeasureInterval"
    Me.Text_LogMeasureInterval.ReadOnly = True
    '
    'Text_LogMeasureCount
    '
    Me.Text_LogMeasureCount.AcceptsReturn = True
    Me.Text_LogMeasureCount.BackColor = System.Drawing.SystemColors.Window
    Me.Text_LogMeasureCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Text_LogMeasureCount.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text_LogMeasureCount, "Text_LogMeasureCount")
    Me.Text_LogMeasureCount.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text_LogMeasureCount.Name = "Text_LogMeasureCount"
    Me.Text_LogMeasureCount.ReadOnly = True
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label8, "Label8")
    Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label8.Name = "Label8"
    '
    'BTN_DownLoad
    '
    Me.BTN_DownLoad.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_DownLoad.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.BTN_DownLoad, "BTN_DownLoad")
    Me.BTN_DownLoad.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_DownLoad.Name = "BTN_DownLoad"
    Me.BTN_DownLoad.UseVisualStyleBackColor = False
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label4, "Label4")
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Name = "Label4"
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label7, "Label7")
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Name = "Label7"
    '
    'Combo14
    '
    Me.Combo14.BackColor = System.Drawing.SystemColors.Window
    Me.Combo14.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo14, "Combo14")
    Me.Combo14.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo14.Name = "Combo14"
    '
    'Combo13
    '
    Me.Combo13.BackColor = System.Drawing.SystemColors.Window
    Me.Combo13.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo13, "Combo13")
    Me.Combo13.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo13.Name = "Combo13"
    '
    'Combo12
    '
    Me.Combo12.BackColor = System.Drawing.SystemColors.Window
    Me.Combo12.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo12, "Combo12")
    Me.Combo12.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo12.Name = "Combo12"
    '
    'MeasureStart
    '
    Me.MeasureStart.BackColor = System.Drawing.SystemColors.Control
    Me.MeasureStart.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.MeasureStart, "MeasureStart")
    Me.MeasureStart.ForeColor = System.Drawing.SystemColors.ControlText
    Me.MeasureStart.Name = "MeasureStart"
    Me.MeasureStart.UseVisualStyleBackColor = False
    '
    'Label28
    '
    Me.Label28.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label28, "Label28")
    Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label28.Name = "Label28"
    '
    'Label27
    '
    Me.Label27.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label27, "Label27")
    Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label27.Name = "Label27"
    '
    'Label26
    '
    Me.Label26.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label26, "Label26")
    Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label26.Name = "Label26"
    '
    'Text9
    '
    Me.Text9.AcceptsReturn = True
    Me.Text9.BackColor = System.Drawing.SystemColors.Window
    Me.Text9.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.Text9, "Text9")
    Me.Text9.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Text9.Name = "Text9"
    '
    'Timer1
    '
    Me.Timer1.Enabled = True
    Me.Timer1.Interval = 1000
    '
    'BTN_SetupRTC
    '
    Me.BTN_SetupRTC.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_SetupRTC.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.BTN_SetupRTC, "BTN_SetupRTC")
    Me.BTN_SetupRTC.ForeColor = System.Drawing.Color.OrangeRed
    Me.BTN_SetupRTC.Name = "BTN_SetupRTC"
    Me.BTN_SetupRTC.UseVisualStyleBackColor = False
    '
    'Timer2
    '
    Me.Timer2.Interval = 10000
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.White
    Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.ForeColor = System.Drawing.Color.Magenta
    Me.Label1.Name = "Label1"
    '
    'Label12
    '
    Me.Label12.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label12, "Label12")
    Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label12.Name = "Label12"
    '
    'Label23
    '
    Me.Label23.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label23, "Label23")
    Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label23.Name = "Label23"
    '
    'Label13
    '
    Me.Label13.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label13, "Label13")
    Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label13.Name = "Label13"
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Name = "Label2"
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label9, "Label9")
    Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label9.Name = "Label9"
    '
    'Label19
    '
    Me.Label19.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label19, "Label19")
    Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label19.Name = "Label19"
    '
    'TextBox1
    '
    Me.TextBox1.AcceptsReturn = True
    Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.TextBox1, "TextBox1")
    Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TextBox1.Name = "TextBox1"
    '
    'ComboBox1
    '
    Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
    Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.ComboBox1, "ComboBox1")
    Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.ComboBox1.Name = "ComboBox1"
    '
    'ComboBox2
    '
    Me.ComboBox2.BackColor = System.Drawing.SystemColors.Window
    Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.ComboBox2, "ComboBox2")
    Me.ComboBox2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.ComboBox2.Name = "ComboBox2"
    '
    'PictureBox1
    '
    Me.PictureBox1.BackColor = System.Drawing.Color.Silver
    resources.ApplyResources(Me.PictureBox1, "PictureBox1")
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.TabStop = False
    '
    'Label14
    '
    Me.Label14.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label14, "Label14")
    Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label14.Name = "Label14"
    '
    'Label16
    '
    Me.Label16.BackColor = System.Drawing.SystemColors.Control
    Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label16, "Label16")
    Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label16.Name = "Label16"
    '
    'Button1
    '
    Me.Button1.BackColor = System.Drawing.SystemColors.Control
    Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Button1, "Button1")
    Me.Button1.ForeColor = System.Drawing.Color.OrangeRed
    Me.Button1.Name = "Button1"
    Me.Button1.UseVisualStyleBackColor = False
    '
    'TextBox2
    '
    Me.TextBox2.AcceptsReturn = True
    Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
    Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.TextBox2, "TextBox2")
    Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TextBox2.Name = "TextBox2"
    '
    'MeasureStop
    '
    Me.MeasureStop.BackColor = System.Drawing.SystemColors.Control
    Me.MeasureStop.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.MeasureStop, "MeasureStop")
    Me.MeasureStop.ForeColor = System.Drawing.SystemColors.ControlText
    Me.MeasureStop.Name = "MeasureStop"
    Me.MeasureStop.UseVisualStyleBackColor = False
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.Panel1, "Panel1")
    Me.Panel1.Name = "Panel1"
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlLight
    Me.GroupBox1.Controls.Add(Me.TextBox2)
    Me.GroupBox1.Controls.Add(Me.MeasureStop)
    Me.GroupBox1.Controls.Add(Me.TextBox1)
    Me.GroupBox1.Controls.Add(Me.Combo14)
    Me.GroupBox1.Controls.Add(Me.MeasureStart)
    Me.GroupBox1.Controls.Add(Me.Combo13)
    Me.GroupBox1.Controls.Add(Me.Combo12)
    Me.GroupBox1.Controls.Add(Me.Label28)
    Me.GroupBox1.Controls.Add(Me.Label27)
    Me.GroupBox1.Controls.Add(Me.Label26)
    Me.GroupBox1.Controls.Add(Me.Label17)
    resources.ApplyResources(Me.GroupBox1, "GroupBox1")
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.TabStop = False
    '
    'Label17
    '
    Me.Label17.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label17, "Label17")
    Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label17.Name = "Label17"
    '
    'Combo_Measure_Mode
    '
    Me.Combo_Measure_Mode.BackColor = System.Drawing.SystemColors.Window
    Me.Combo_Measure_Mode.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo_Measure_Mode, "Combo_Measure_Mode")
    Me.Combo_Measure_Mode.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo_Measure_Mode.Name = "Combo_Measure_Mode"
    '
    'Label11
    '
    Me.Label11.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label11, "Label11")
    Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label11.Name = "Label11"
    '
    'Label15
    '
    Me.Label15.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label15, "Label15")
    Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label15.Name = "Label15"
    '
    'Combo_Acc_Trig
    '
    Me.Combo_Acc_Trig.BackColor = System.Drawing.SystemColors.Window
    Me.Combo_Acc_Trig.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Combo_Acc_Trig, "Combo_Acc_Trig")
    Me.Combo_Acc_Trig.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Combo_Acc_Trig.Name = "Combo_Acc_Trig"
    '
    'Panel2
    '
    Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Panel2.Controls.Add(Me.Text9)
    Me.Panel2.Controls.Add(Me.BTN_SetupRTC)
    resources.ApplyResources(Me.Panel2, "Panel2")
    Me.Panel2.Name = "Panel2"
    '
    'GroupBox2
    '
    Me.GroupBox2.BackColor = System.Drawing.SystemColors.ControlLight
    Me.GroupBox2.Controls.Add(Me.Combo_Measure_Mode)
    Me.GroupBox2.Controls.Add(Me.Label15)
    Me.GroupBox2.Controls.Add(Me.Label11)
    Me.GroupBox2.Controls.Add(Me.Text13)
    Me.GroupBox2.Controls.Add(Me.Command6)
    Me.GroupBox2.Controls.Add(Me.Combo_REC_COUNT)
    Me.GroupBox2.Controls.Add(Me.Combo_Acc_Trig)
    Me.GroupBox2.Controls.Add(Me.Combo_ACC_FS)
    Me.GroupBox2.Controls.Add(Me.Combo_SR)
    Me.GroupBox2.Controls.Add(Me.Label12)
    Me.GroupBox2.Controls.Add(Me.Label13)
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.Label9)
    resources.ApplyResources(Me.GroupBox2, "GroupBox2")
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.TabStop = False
    '
    'Label_ACC_UP
    '
    Me.Label_ACC_UP.BackColor = System.Drawing.SystemColors.Control
    Me.Label_ACC_UP.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label_ACC_UP, "Label_ACC_UP")
    Me.Label_ACC_UP.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label_ACC_UP.Name = "Label_ACC_UP"
    '
    'Label_ACC_DW
    '
    Me.Label_ACC_DW.BackColor = System.Drawing.SystemColors.Control
    Me.Label_ACC_DW.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label_ACC_DW, "Label_ACC_DW")
    Me.Label_ACC_DW.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label_ACC_DW.Name = "Label_ACC_DW"
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label3, "Label3")
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Name = "Label3"
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label5, "Label5")
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Name = "Label5"
    '
    'Panel3
    '
    Me.Panel3.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Panel3.Controls.Add(Me.ComboBox_GraphWidth)
    Me.Panel3.Controls.Add(Me.Label10)
    resources.ApplyResources(Me.Panel3, "Panel3")
    Me.Panel3.Name = "Panel3"
    '
    'ComboBox_GraphWidth
    '
    Me.ComboBox_GraphWidth.BackColor = System.Drawing.SystemColors.Window
    Me.ComboBox_GraphWidth.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.ComboBox_GraphWidth, "ComboBox_GraphWidth")
    Me.ComboBox_GraphWidth.ForeColor = System.Drawing.SystemColors.WindowText
    Me.ComboBox_GraphWidth.Name = "ComboBox_GraphWidth"
    '
    'Label10
    '
    Me.Label10.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label10, "Label10")
    Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label10.Name = "Label10"
    '
    'Panel4
    '
    Me.Panel4.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Panel4.Controls.Add(Me.Combo8)
    Me.Panel4.Controls.Add(Me.BTN_MNT)
    Me.Panel4.Controls.Add(Me.Label23)
    resources.ApplyResources(Me.Panel4, "Panel4")
    Me.Panel4.Name = "Panel4"
    '
    'VScrollBar1
    '
    resources.ApplyResources(Me.VScrollBar1, "VScrollBar1")
    Me.VScrollBar1.Name = "VScrollBar1"
    '
    'Panel5
    '
    Me.Panel5.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Panel5.Controls.Add(Me.Label20)
    resources.ApplyResources(Me.Panel5, "Panel5")
    Me.Panel5.Name = "Panel5"
    '
    'Label20
    '
    Me.Label20.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Label20, "Label20")
    Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label20.Name = "Label20"
    '
    'Form1
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.Controls.Add(Me.VScrollBar1)
    Me.Controls.Add(Me.Panel4)
    Me.Controls.Add(Me.Panel3)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label_ACC_DW)
    Me.Controls.Add(Me.Label_ACC_UP)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Check1)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Label16)
    Me.Controls.Add(Me.Label14)
    Me.Controls.Add(Me.ComboBox2)
    Me.Controls.Add(Me.ComboBox1)
    Me.Controls.Add(Me.Check3)
    Me.Controls.Add(Me.Check2)
    Me.Controls.Add(Me.Text7)
    Me.Controls.Add(Me.Text_L_Z)
    Me.Controls.Add(Me.Text_L_Y)
    Me.Controls.Add(Me.Text_L_X)
    Me.Controls.Add(Me.Text5)
    Me.Controls.Add(Me.Frame2)
    Me.Controls.Add(Me.Label19)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.Panel5)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Name = "Form1"
    Me.Frame2.ResumeLayout(False)
    Me.Frame2.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel2.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.Panel3.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.Panel5.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
End Class
