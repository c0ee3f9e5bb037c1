<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Theme As Theme
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents Quit_cmd As GradiantButton
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents L2 As System.Windows.Forms.ListView
    Friend WithEvents T1 As System.Windows.Forms.TreeView
    Friend WithEvents im1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents P1 As System.Windows.Forms.PictureBox
    Friend WithEvents BentoListCmd As GradiantButton
    Friend WithEvents RaisuListCmd As GradiantButton
    Friend WithEvents OkazuListCmd As GradiantButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DeleteCmd As GradiantButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataUpdateCmd As GradiantButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCal As System.Windows.Forms.TextBox
    Friend WithEvents txtTanka As System.Windows.Forms.TextBox
    Friend WithEvents DataAddCmd As GradiantButton
    Friend WithEvents FileList As System.Windows.Forms.ListView
    Friend WithEvents syurui As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    '''<summary>
    '''デザイナ サポートに必要なメソッドです。このメソッドの内容を
    '''コード エディタで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusBar = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.L2 = New System.Windows.Forms.ListView()
        Me.im1 = New System.Windows.Forms.ImageList(Me.components)
        Me.T1 = New System.Windows.Forms.TreeView()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.P1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BentoListCmd = New GradiantButton()
        Me.RaisuListCmd = New GradiantButton()
        Me.OkazuListCmd = New GradiantButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.syurui = New System.Windows.Forms.ComboBox()
        Me.DataAddCmd = New GradiantButton()
        Me.txtTanka = New System.Windows.Forms.TextBox()
        Me.txtCal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataUpdateCmd = New GradiantButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Picture = New System.Windows.Forms.PictureBox()
        Me.DeleteCmd = New GradiantButton()
        Me.FileList = New System.Windows.Forms.ListView()
        Me.DirList = New NET_ZenvoVex.dirList()
        Me.DriveList = New NET_ZenvoVex.driveList()
        Me.Quit_cmd = New GradiantButton()
        Me.Theme = New NET_ZenvoVex.Theme()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBar.Location = New System.Drawing.Point(20, 738)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(990, 16)
        Me.StatusBar.TabIndex = 8
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 430
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 200
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Width = 200
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Width = 150
        '
        'PB1
        '
        Me.PB1.Location = New System.Drawing.Point(854, 741)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(144, 12)
        Me.PB1.TabIndex = 24
        '
        'L2
        '
        Me.L2.AllowColumnReorder = True
        Me.L2.AllowDrop = True
        Me.L2.BackColor = System.Drawing.SystemColors.Control
        Me.L2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L2.HideSelection = False
        Me.L2.LabelEdit = True
        Me.L2.LargeImageList = Me.im1
        Me.L2.Location = New System.Drawing.Point(300, 56)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(715, 672)
        Me.L2.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.L2.TabIndex = 35
        Me.L2.UseCompatibleStateImageBehavior = False
        '
        'im1
        '
        Me.im1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.im1.ImageSize = New System.Drawing.Size(160, 160)
        Me.im1.TransparentColor = System.Drawing.Color.Transparent
        '
        'T1
        '
        Me.T1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.T1.HideSelection = False
        Me.T1.ItemHeight = 18
        Me.T1.Location = New System.Drawing.Point(176, 536)
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(232, 112)
        Me.T1.Sorted = True
        Me.T1.TabIndex = 36
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.Color.Transparent
        Me.P1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.P1.Location = New System.Drawing.Point(696, 208)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(96, 96)
        Me.P1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P1.TabIndex = 43
        Me.P1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.BentoListCmd)
        Me.GroupBox1.Controls.Add(Me.RaisuListCmd)
        Me.GroupBox1.Controls.Add(Me.OkazuListCmd)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.DarkRed
        Me.GroupBox1.Location = New System.Drawing.Point(20, 640)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 56)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "閲覧"
        '
        'BentoListCmd
        '
        Me.BentoListCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.BentoListCmd.BackColor = System.Drawing.SystemColors.Control
        Me.BentoListCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BentoListCmd.ButtonText = "弁当箱"
        Me.BentoListCmd.FillColor = System.Drawing.Color.Crimson
        Me.BentoListCmd.FillColor_Gradiant = System.Drawing.Color.LightPink
        Me.BentoListCmd.FillColorHover = System.Drawing.Color.Violet
        Me.BentoListCmd.FillColorHover_Gradiant = System.Drawing.Color.Violet
        Me.BentoListCmd.ForeColor = System.Drawing.Color.White
        Me.BentoListCmd.Location = New System.Drawing.Point(10, 16)
        Me.BentoListCmd.Name = "BentoListCmd"
        Me.BentoListCmd.Size = New System.Drawing.Size(80, 32)
        Me.BentoListCmd.TabIndex = 44
        Me.BentoListCmd.TextColor = System.Drawing.Color.Black
        Me.BentoListCmd.TextColor_Gradiant = System.Drawing.Color.DimGray
        '
        'RaisuListCmd
        '
        Me.RaisuListCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.RaisuListCmd.BackColor = System.Drawing.SystemColors.Control
        Me.RaisuListCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RaisuListCmd.ButtonText = "ライス"
        Me.RaisuListCmd.FillColor = System.Drawing.Color.Crimson
        Me.RaisuListCmd.FillColor_Gradiant = System.Drawing.Color.LightPink
        Me.RaisuListCmd.FillColorHover = System.Drawing.Color.Violet
        Me.RaisuListCmd.FillColorHover_Gradiant = System.Drawing.Color.Violet
        Me.RaisuListCmd.ForeColor = System.Drawing.Color.White
        Me.RaisuListCmd.Location = New System.Drawing.Point(95, 16)
        Me.RaisuListCmd.Name = "RaisuListCmd"
        Me.RaisuListCmd.Size = New System.Drawing.Size(80, 32)
        Me.RaisuListCmd.TabIndex = 45
        Me.RaisuListCmd.TextColor = System.Drawing.Color.Black
        Me.RaisuListCmd.TextColor_Gradiant = System.Drawing.Color.DimGray
        '
        'OkazuListCmd
        '
        Me.OkazuListCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.OkazuListCmd.BackColor = System.Drawing.SystemColors.Control
        Me.OkazuListCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OkazuListCmd.ButtonText = "おかず"
        Me.OkazuListCmd.FillColor = System.Drawing.Color.Crimson
        Me.OkazuListCmd.FillColor_Gradiant = System.Drawing.Color.LightPink
        Me.OkazuListCmd.FillColorHover = System.Drawing.Color.Violet
        Me.OkazuListCmd.FillColorHover_Gradiant = System.Drawing.Color.Violet
        Me.OkazuListCmd.ForeColor = System.Drawing.Color.White
        Me.OkazuListCmd.Location = New System.Drawing.Point(180, 16)
        Me.OkazuListCmd.Name = "OkazuListCmd"
        Me.OkazuListCmd.Size = New System.Drawing.Size(80, 32)
        Me.OkazuListCmd.TabIndex = 46
        Me.OkazuListCmd.TextColor = System.Drawing.Color.Black
        Me.OkazuListCmd.TextColor_Gradiant = System.Drawing.Color.DimGray
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.syurui)
        Me.GroupBox2.Controls.Add(Me.DataAddCmd)
        Me.GroupBox2.Controls.Add(Me.txtTanka)
        Me.GroupBox2.Controls.Add(Me.txtCal)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.DataUpdateCmd)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtName)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.DeleteCmd)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(20, 296)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(270, 336)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "詳細"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 197)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "種類"
        '
        'syurui
        '
        Me.syurui.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.syurui.Items.AddRange(New Object() {"弁当箱", "ライス", "おかず"})
        Me.syurui.Location = New System.Drawing.Point(80, 193)
        Me.syurui.Name = "syurui"
        Me.syurui.Size = New System.Drawing.Size(178, 20)
        Me.syurui.TabIndex = 62
        '
        'DataAddCmd
        '
        Me.DataAddCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DataAddCmd.BackColor = System.Drawing.SystemColors.Control
        Me.DataAddCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataAddCmd.ButtonText = "データ追加"
        Me.DataAddCmd.FillColor = System.Drawing.Color.MediumBlue
        Me.DataAddCmd.FillColor_Gradiant = System.Drawing.Color.CornflowerBlue
        Me.DataAddCmd.FillColorHover = System.Drawing.Color.RoyalBlue
        Me.DataAddCmd.FillColorHover_Gradiant = System.Drawing.Color.RoyalBlue
        Me.DataAddCmd.ForeColor = System.Drawing.Color.White
        Me.DataAddCmd.Location = New System.Drawing.Point(180, 292)
        Me.DataAddCmd.Name = "DataAddCmd"
        Me.DataAddCmd.Size = New System.Drawing.Size(80, 32)
        Me.DataAddCmd.TabIndex = 61
        Me.DataAddCmd.TextColor = System.Drawing.Color.White
        Me.DataAddCmd.TextColor_Gradiant = System.Drawing.Color.Aqua
        '
        'txtTanka
        '
        Me.txtTanka.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTanka.Location = New System.Drawing.Point(80, 260)
        Me.txtTanka.Name = "txtTanka"
        Me.txtTanka.Size = New System.Drawing.Size(178, 22)
        Me.txtTanka.TabIndex = 60
        Me.txtTanka.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCal
        '
        Me.txtCal.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCal.Location = New System.Drawing.Point(80, 237)
        Me.txtCal.Name = "txtCal"
        Me.txtCal.Size = New System.Drawing.Size(178, 22)
        Me.txtCal.TabIndex = 59
        Me.txtCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 264)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.TabIndex = 58
        Me.Label3.Text = "単価"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 241)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "カロリー"
        '
        'DataUpdateCmd
        '
        Me.DataUpdateCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DataUpdateCmd.BackColor = System.Drawing.SystemColors.Control
        Me.DataUpdateCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataUpdateCmd.ButtonText = "データ変更"
        Me.DataUpdateCmd.FillColor = System.Drawing.Color.MediumBlue
        Me.DataUpdateCmd.FillColor_Gradiant = System.Drawing.Color.CornflowerBlue
        Me.DataUpdateCmd.FillColorHover = System.Drawing.Color.RoyalBlue
        Me.DataUpdateCmd.FillColorHover_Gradiant = System.Drawing.Color.RoyalBlue
        Me.DataUpdateCmd.ForeColor = System.Drawing.Color.White
        Me.DataUpdateCmd.Location = New System.Drawing.Point(95, 292)
        Me.DataUpdateCmd.Name = "DataUpdateCmd"
        Me.DataUpdateCmd.Size = New System.Drawing.Size(80, 32)
        Me.DataUpdateCmd.TabIndex = 56
        Me.DataUpdateCmd.TextColor = System.Drawing.Color.White
        Me.DataUpdateCmd.TextColor_Gradiant = System.Drawing.Color.Aqua
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "名称"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtName.Location = New System.Drawing.Point(80, 214)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(178, 22)
        Me.txtName.TabIndex = 54
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Picture)
        Me.Panel1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(4, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 165)
        Me.Panel1.TabIndex = 53
        '
        'Picture
        '
        Me.Picture.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Picture.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture.Location = New System.Drawing.Point(0, 0)
        Me.Picture.Name = "Picture"
        Me.Picture.Size = New System.Drawing.Size(168, 128)
        Me.Picture.TabIndex = 52
        Me.Picture.TabStop = False
        '
        'DeleteCmd
        '
        Me.DeleteCmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DeleteCmd.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteCmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteCmd.ButtonText = "データ削除"
        Me.DeleteCmd.FillColor = System.Drawing.Color.MediumBlue
        Me.DeleteCmd.FillColor_Gradiant = System.Drawing.Color.CornflowerBlue
        Me.DeleteCmd.FillColorHover = System.Drawing.Color.RoyalBlue
        Me.DeleteCmd.FillColorHover_Gradiant = System.Drawing.Color.RoyalBlue
        Me.DeleteCmd.ForeColor = System.Drawing.Color.White
        Me.DeleteCmd.Location = New System.Drawing.Point(10, 292)
        Me.DeleteCmd.Name = "DeleteCmd"
        Me.DeleteCmd.Size = New System.Drawing.Size(80, 32)
        Me.DeleteCmd.TabIndex = 52
        Me.DeleteCmd.TextColor = System.Drawing.Color.White
        Me.DeleteCmd.TextColor_Gradiant = System.Drawing.Color.Aqua
        '
        'FileList
        '
        Me.FileList.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileList.GridLines = True
        Me.FileList.Location = New System.Drawing.Point(20, 168)
        Me.FileList.MultiSelect = False
        Me.FileList.Name = "FileList"
        Me.FileList.Size = New System.Drawing.Size(275, 124)
        Me.FileList.TabIndex = 53
        Me.FileList.UseCompatibleStateImageBehavior = False
        Me.FileList.View = System.Windows.Forms.View.Details
        '
        'DirList
        '
        Me.DirList.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DirList.Location = New System.Drawing.Point(20, 77)
        Me.DirList.Name = "DirList"
        Me.DirList.Size = New System.Drawing.Size(275, 89)
        Me.DirList.TabIndex = 55
        '
        'DriveList
        '
        Me.DriveList.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DriveList.Location = New System.Drawing.Point(20, 49)
        Me.DriveList.Name = "DriveList"
        Me.DriveList.Size = New System.Drawing.Size(275, 22)
        Me.DriveList.TabIndex = 54
        '
        'Quit_cmd
        '
        Me.Quit_cmd.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Quit_cmd.BackColor = System.Drawing.SystemColors.Control
        Me.Quit_cmd.ButtonFont = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Quit_cmd.ButtonText = "終　了"
        Me.Quit_cmd.FillColor = System.Drawing.Color.MediumBlue
        Me.Quit_cmd.FillColor_Gradiant = System.Drawing.Color.CornflowerBlue
        Me.Quit_cmd.FillColorHover = System.Drawing.Color.RoyalBlue
        Me.Quit_cmd.FillColorHover_Gradiant = System.Drawing.Color.RoyalBlue
        Me.Quit_cmd.ForeColor = System.Drawing.Color.White
        Me.Quit_cmd.Location = New System.Drawing.Point(20, 704)
        Me.Quit_cmd.Name = "Quit_cmd"
        Me.Quit_cmd.Size = New System.Drawing.Size(270, 32)
        Me.Quit_cmd.TabIndex = 14
        Me.Quit_cmd.TextColor = System.Drawing.Color.White
        Me.Quit_cmd.TextColor_Gradiant = System.Drawing.Color.Aqua
        '
        'Theme
        '
        Me.Theme.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Theme.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Theme.Location = New System.Drawing.Point(0, 0)
        Me.Theme.MaxButton = True
        Me.Theme.MinButton = True
        Me.Theme.Name = "Theme"
        Me.Theme.Size = New System.Drawing.Size(1024, 768)
        Me.Theme.TabIndex = 6
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 16)
        Me.BackColor = System.Drawing.Color.Magenta
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.DirList)
        Me.Controls.Add(Me.DriveList)
        Me.Controls.Add(Me.FileList)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.L2)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Quit_cmd)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Theme)
        Me.Controls.Add(Me.T1)
        Me.Controls.Add(Me.P1)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.Magenta
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
