Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports LVEd1
Imports LVEd3
Imports RTBExVB

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.SBPn1 = New System.Windows.Forms.StatusBarPanel()
        Me.SBPn2 = New System.Windows.Forms.StatusBarPanel()
        Me.SBPn3 = New System.Windows.Forms.StatusBarPanel()
        Me.SBPn4 = New System.Windows.Forms.StatusBarPanel()
        Me.Pn1 = New System.Windows.Forms.Panel()
        Me.Pn3 = New System.Windows.Forms.Panel()
        Me.Pn15 = New System.Windows.Forms.Panel()
        Me.Pn14 = New System.Windows.Forms.Panel()
        Me.Pn13 = New System.Windows.Forms.Panel()
        Me.Pn34 = New System.Windows.Forms.Panel()
        Me.Pn4 = New System.Windows.Forms.Panel()
        Me.Pn6 = New System.Windows.Forms.Panel()
        Me.Pn7 = New System.Windows.Forms.Panel()
        Me.Pn9 = New System.Windows.Forms.Panel()
        Me.Pn10 = New System.Windows.Forms.Panel()
        Me.Pn12 = New System.Windows.Forms.Panel()
        Me.Pn16 = New System.Windows.Forms.Panel()
        Me.Pn18 = New System.Windows.Forms.Panel()
        Me.Pn24 = New System.Windows.Forms.Panel()
        Me.Pn26 = New System.Windows.Forms.Panel()
        Me.Pn27 = New System.Windows.Forms.Panel()
        Me.Pn31 = New System.Windows.Forms.Panel()
        Me.Pn33 = New System.Windows.Forms.Panel()
        Me.RTB1 = New RTBExVB.RichTextBoxEx()
        Me.CntMn1 = New System.Windows.Forms.ContextMenu()
        Me.MIt76 = New System.Windows.Forms.MenuItem()
        Me.Spl9 = New System.Windows.Forms.Splitter()
        Me.Pn32 = New System.Windows.Forms.Panel()
        Me.RTB2 = New RTBExVB.RichTextBoxEx()
        Me.Pn28 = New System.Windows.Forms.Panel()
        Me.Pn30 = New System.Windows.Forms.Panel()
        Me.Spl8 = New System.Windows.Forms.Splitter()
        Me.Pn29 = New System.Windows.Forms.Panel()
        Me.Spl7 = New System.Windows.Forms.Splitter()
        Me.Pn25 = New System.Windows.Forms.Panel()
        Me.Btn3 = New System.Windows.Forms.Button()
        Me.ImL3 = New System.Windows.Forms.ImageList(Me.components)
        Me.LVE31 = New LVEd3.LVEd3()
        Me.ClHd3 = New System.Windows.Forms.ColumnHeader()
        Me.Pn21 = New System.Windows.Forms.Panel()
        Me.Pn23 = New System.Windows.Forms.Panel()
        Me.Spl6 = New System.Windows.Forms.Splitter()
        Me.Pn22 = New System.Windows.Forms.Panel()
        Me.Spl4 = New System.Windows.Forms.Splitter()
        Me.Pn17 = New System.Windows.Forms.Panel()
        Me.Pn20 = New System.Windows.Forms.Panel()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.LVE2 = New LVEd1.LVEd1()
        Me.ClHd2 = New System.Windows.Forms.ColumnHeader()
        Me.Spl5 = New System.Windows.Forms.Splitter()
        Me.Pn19 = New System.Windows.Forms.Panel()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.LVE1 = New LVEd1.LVEd1()
        Me.ClHd1 = New System.Windows.Forms.ColumnHeader()
        Me.Spl3 = New System.Windows.Forms.Splitter()
        Me.Pn11 = New System.Windows.Forms.Panel()
        Me.Spl2 = New System.Windows.Forms.Splitter()
        Me.Pn8 = New System.Windows.Forms.Panel()
        Me.Spl1 = New System.Windows.Forms.Splitter()
        Me.Pn5 = New System.Windows.Forms.Panel()
        Me.Pn2 = New System.Windows.Forms.Panel()
        Me.Pn47 = New System.Windows.Forms.Panel()
        Me.ChBx1 = New System.Windows.Forms.CheckBox()
        Me.Pn48 = New System.Windows.Forms.Panel()
        Me.TBr8 = New System.Windows.Forms.ToolBar()
        Me.TBB73 = New System.Windows.Forms.ToolBarButton()
        Me.TBB74 = New System.Windows.Forms.ToolBarButton()
        Me.TBB72 = New System.Windows.Forms.ToolBarButton()
        Me.ImL1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Cmb4 = New System.Windows.Forms.ComboBox()
        Me.Pn45 = New System.Windows.Forms.Panel()
        Me.Pn46 = New System.Windows.Forms.Panel()
        Me.TBr7 = New System.Windows.Forms.ToolBar()
        Me.TBB60 = New System.Windows.Forms.ToolBarButton()
        Me.MIt108 = New System.Windows.Forms.MenuItem()
        Me.TBB61 = New System.Windows.Forms.ToolBarButton()
        Me.MIt109 = New System.Windows.Forms.MenuItem()
        Me.TBB62 = New System.Windows.Forms.ToolBarButton()
        Me.TBB63 = New System.Windows.Forms.ToolBarButton()
        Me.MIt93 = New System.Windows.Forms.MenuItem()
        Me.TBB64 = New System.Windows.Forms.ToolBarButton()
        Me.MIt92 = New System.Windows.Forms.MenuItem()
        Me.TBB65 = New System.Windows.Forms.ToolBarButton()
        Me.TBB66 = New System.Windows.Forms.ToolBarButton()
        Me.MIt94 = New System.Windows.Forms.MenuItem()
        Me.TBB67 = New System.Windows.Forms.ToolBarButton()
        Me.TBB68 = New System.Windows.Forms.ToolBarButton()
        Me.TBB69 = New System.Windows.Forms.ToolBarButton()
        Me.MIt120 = New System.Windows.Forms.MenuItem()
        Me.TBB70 = New System.Windows.Forms.ToolBarButton()
        Me.MIt121 = New System.Windows.Forms.MenuItem()
        Me.TBB71 = New System.Windows.Forms.ToolBarButton()
        Me.TBB75 = New System.Windows.Forms.ToolBarButton()
        Me.TBB76 = New System.Windows.Forms.ToolBarButton()
        Me.MIt142 = New System.Windows.Forms.MenuItem()
        Me.TBB77 = New System.Windows.Forms.ToolBarButton()
        Me.MIt143 = New System.Windows.Forms.MenuItem()
        Me.ImL4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Pn43 = New System.Windows.Forms.Panel()
        Me.Pn44 = New System.Windows.Forms.Panel()
        Me.TBr6 = New System.Windows.Forms.ToolBar()
        Me.TBB54 = New System.Windows.Forms.ToolBarButton()
        Me.MIt106 = New System.Windows.Forms.MenuItem()
        Me.TBB55 = New System.Windows.Forms.ToolBarButton()
        Me.MIt107 = New System.Windows.Forms.MenuItem()
        Me.TBB56 = New System.Windows.Forms.ToolBarButton()
        Me.TBB78 = New System.Windows.Forms.ToolBarButton()
        Me.TBB59 = New System.Windows.Forms.ToolBarButton()
        Me.TBB80 = New System.Windows.Forms.ToolBarButton()
        Me.TBB58 = New System.Windows.Forms.ToolBarButton()
        Me.TBB57 = New System.Windows.Forms.ToolBarButton()
        Me.MIt51 = New System.Windows.Forms.MenuItem()
        Me.TBB81 = New System.Windows.Forms.ToolBarButton()
        Me.Pn41 = New System.Windows.Forms.Panel()
        Me.Pn42 = New System.Windows.Forms.Panel()
        Me.TBr5 = New System.Windows.Forms.ToolBar()
        Me.TBB52 = New System.Windows.Forms.ToolBarButton()
        Me.TBB53 = New System.Windows.Forms.ToolBarButton()
        Me.CntMn2 = New System.Windows.Forms.ContextMenu()
        Me.TBr4 = New System.Windows.Forms.ToolBar()
        Me.TBB48 = New System.Windows.Forms.ToolBarButton()
        Me.TBB49 = New System.Windows.Forms.ToolBarButton()
        Me.TBB50 = New System.Windows.Forms.ToolBarButton()
        Me.TBB51 = New System.Windows.Forms.ToolBarButton()
        Me.Cmb1 = New System.Windows.Forms.ComboBox()
        Me.Pn39 = New System.Windows.Forms.Panel()
        Me.Pn40 = New System.Windows.Forms.Panel()
        Me.TBr3 = New System.Windows.Forms.ToolBar()
        Me.TBB37 = New System.Windows.Forms.ToolBarButton()
        Me.MIt56 = New System.Windows.Forms.MenuItem()
        Me.TBB38 = New System.Windows.Forms.ToolBarButton()
        Me.TBB39 = New System.Windows.Forms.ToolBarButton()
        Me.MIt84 = New System.Windows.Forms.MenuItem()
        Me.TBB40 = New System.Windows.Forms.ToolBarButton()
        Me.MIt85 = New System.Windows.Forms.MenuItem()
        Me.TBB41 = New System.Windows.Forms.ToolBarButton()
        Me.MIt86 = New System.Windows.Forms.MenuItem()
        Me.TBB42 = New System.Windows.Forms.ToolBarButton()
        Me.TBB43 = New System.Windows.Forms.ToolBarButton()
        Me.MIt88 = New System.Windows.Forms.MenuItem()
        Me.TBB44 = New System.Windows.Forms.ToolBarButton()
        Me.MIt89 = New System.Windows.Forms.MenuItem()
        Me.TBB45 = New System.Windows.Forms.ToolBarButton()
        Me.MIt90 = New System.Windows.Forms.MenuItem()
        Me.TBB46 = New System.Windows.Forms.ToolBarButton()
        Me.TBB47 = New System.Windows.Forms.ToolBarButton()
        Me.Pn37 = New System.Windows.Forms.Panel()
        Me.Pn38 = New System.Windows.Forms.Panel()
        Me.Cmb3 = New System.Windows.Forms.ComboBox()
        Me.Cmb2 = New System.Windows.Forms.ComboBox()
        Me.TBr2 = New System.Windows.Forms.ToolBar()
        Me.TBB19 = New System.Windows.Forms.ToolBarButton()
        Me.TBB20 = New System.Windows.Forms.ToolBarButton()
        Me.TBB21 = New System.Windows.Forms.ToolBarButton()
        Me.TBB22 = New System.Windows.Forms.ToolBarButton()
        Me.TBB23 = New System.Windows.Forms.ToolBarButton()
        Me.TBB24 = New System.Windows.Forms.ToolBarButton()
        Me.TBB25 = New System.Windows.Forms.ToolBarButton()
        Me.TBB26 = New System.Windows.Forms.ToolBarButton()
        Me.TBB27 = New System.Windows.Forms.ToolBarButton()
        Me.TBB28 = New System.Windows.Forms.ToolBarButton()
        Me.TBB29 = New System.Windows.Forms.ToolBarButton()
        Me.TBB30 = New System.Windows.Forms.ToolBarButton()
        Me.TBB31 = New System.Windows.Forms.ToolBarButton()
        Me.TBB32 = New System.Windows.Forms.ToolBarButton()
        Me.TBB33 = New System.Windows.Forms.ToolBarButton()
        Me.TBB34 = New System.Windows.Forms.ToolBarButton()
        Me.TBB35 = New System.Windows.Forms.ToolBarButton()
        Me.TBB36 = New System.Windows.Forms.ToolBarButton()
        Me.TBB79 = New System.Windows.Forms.ToolBarButton()
        Me.ImL2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Pn35 = New System.Windows.Forms.Panel()
        Me.Cmb5 = New System.Windows.Forms.ComboBox()
        Me.Pn36 = New System.Windows.Forms.Panel()
        Me.TBr1 = New System.Windows.Forms.ToolBar()
        Me.TBB1 = New System.Windows.Forms.ToolBarButton()
        Me.TBB2 = New System.Windows.Forms.ToolBarButton()
        Me.TBB3 = New System.Windows.Forms.ToolBarButton()
        Me.TBB4 = New System.Windows.Forms.ToolBarButton()
        Me.TBB5 = New System.Windows.Forms.ToolBarButton()
        Me.TBB6 = New System.Windows.Forms.ToolBarButton()
        Me.TBB7 = New System.Windows.Forms.ToolBarButton()
        Me.TBB8 = New System.Windows.Forms.ToolBarButton()
        Me.TBB9 = New System.Windows.Forms.ToolBarButton()
        Me.TBB10 = New System.Windows.Forms.ToolBarButton()
        Me.TBB11 = New System.Windows.Forms.ToolBarButton()
        Me.TBB12 = New System.Windows.Forms.ToolBarButton()
        Me.TBB13 = New System.Windows.Forms.ToolBarButton()
        Me.TBB14 = New System.Windows.Forms.ToolBarButton()
        Me.TBB15 = New System.Windows.Forms.ToolBarButton()
        Me.TBB16 = New System.Windows.Forms.ToolBarButton()
        Me.TBB17 = New System.Windows.Forms.ToolBarButton()
        Me.TBB18 = New System.Windows.Forms.ToolBarButton()
        Me.MIt95 = New System.Windows.Forms.MenuItem()
        Me.CntMn3 = New System.Windows.Forms.ContextMenu()
        Me.MMnu1 = New System.Windows.Forms.MainMenu()
        Me.MIt1 = New System.Windows.Forms.MenuItem()
        Me.MIt10 = New System.Windows.Forms.MenuItem()
        Me.MItr9Open = New System.Windows.Forms.MenuItem()
        Me.MIt11 = New System.Windows.Forms.MenuItem()
        Me.MIt12 = New System.Windows.Forms.MenuItem()
        Me.MIt75 = New System.Windows.Forms.MenuItem()
        Me.MIt13 = New System.Windows.Forms.MenuItem()
        Me.MIt8 = New System.Windows.Forms.MenuItem()
        Me.MIt15 = New System.Windows.Forms.MenuItem()
        Me.MIt16 = New System.Windows.Forms.MenuItem()
        Me.MIt17 = New System.Windows.Forms.MenuItem()
        Me.MIt18 = New System.Windows.Forms.MenuItem()
        Me.MIt21 = New System.Windows.Forms.MenuItem()
        Me.MIt22 = New System.Windows.Forms.MenuItem()
        Me.MIt23 = New System.Windows.Forms.MenuItem()
        Me.MIt24 = New System.Windows.Forms.MenuItem()
        Me.MIt2 = New System.Windows.Forms.MenuItem()
        Me.MItr26Undo = New System.Windows.Forms.MenuItem()
        Me.MItr27Redo = New System.Windows.Forms.MenuItem()
        Me.MIt28 = New System.Windows.Forms.MenuItem()
        Me.MItr29Cut = New System.Windows.Forms.MenuItem()
        Me.MItr30Copy = New System.Windows.Forms.MenuItem()
        Me.MItr39Paste = New System.Windows.Forms.MenuItem()
        Me.MItr124Del = New System.Windows.Forms.MenuItem()
        Me.MIt124 = New System.Windows.Forms.MenuItem()
        Me.MItr125SelAll = New System.Windows.Forms.MenuItem()
        Me.MIt40 = New System.Windows.Forms.MenuItem()
        Me.MItr41Find = New System.Windows.Forms.MenuItem()
        Me.MIt47 = New System.Windows.Forms.MenuItem()
        Me.MItr48ToLine = New System.Windows.Forms.MenuItem()
        Me.MIt78 = New System.Windows.Forms.MenuItem()
        Me.MIt79 = New System.Windows.Forms.MenuItem()
        Me.MIt96 = New System.Windows.Forms.MenuItem()
        Me.MIt80 = New System.Windows.Forms.MenuItem()
        Me.MIt81 = New System.Windows.Forms.MenuItem()
        Me.MIt3 = New System.Windows.Forms.MenuItem()
        Me.MIt45 = New System.Windows.Forms.MenuItem()
        Me.MIt83 = New System.Windows.Forms.MenuItem()
        Me.MIt87 = New System.Windows.Forms.MenuItem()
        Me.MIt50 = New System.Windows.Forms.MenuItem()
        Me.MIt114 = New System.Windows.Forms.MenuItem()
        Me.MIt115 = New System.Windows.Forms.MenuItem()
        Me.MIt112 = New System.Windows.Forms.MenuItem()
        Me.MIt123 = New System.Windows.Forms.MenuItem()
        Me.MIt130 = New System.Windows.Forms.MenuItem()
        Me.MIt131 = New System.Windows.Forms.MenuItem()
        Me.MIt132 = New System.Windows.Forms.MenuItem()
        Me.MIt133 = New System.Windows.Forms.MenuItem()
        Me.MIt64 = New System.Windows.Forms.MenuItem()
        Me.MIt119 = New System.Windows.Forms.MenuItem()
        Me.MIt116 = New System.Windows.Forms.MenuItem()
        Me.MIt118 = New System.Windows.Forms.MenuItem()
        Me.MIt126 = New System.Windows.Forms.MenuItem()
        Me.MIt44 = New System.Windows.Forms.MenuItem()
        Me.MIt113 = New System.Windows.Forms.MenuItem()
        Me.MIt9 = New System.Windows.Forms.MenuItem()
        Me.MIt26 = New System.Windows.Forms.MenuItem()
        Me.MIt27 = New System.Windows.Forms.MenuItem()
        Me.MIt29 = New System.Windows.Forms.MenuItem()
        Me.MIt101 = New System.Windows.Forms.MenuItem()
        Me.MIt30 = New System.Windows.Forms.MenuItem()
        Me.MIt39 = New System.Windows.Forms.MenuItem()
        Me.MIt41 = New System.Windows.Forms.MenuItem()
        Me.MIt77 = New System.Windows.Forms.MenuItem()
        Me.MIt100 = New System.Windows.Forms.MenuItem()
        Me.MIt127 = New System.Windows.Forms.MenuItem()
        Me.MIt128 = New System.Windows.Forms.MenuItem()
        Me.MIt129 = New System.Windows.Forms.MenuItem()
        Me.MIt99 = New System.Windows.Forms.MenuItem()
        Me.MIt97 = New System.Windows.Forms.MenuItem()
        Me.MIt98 = New System.Windows.Forms.MenuItem()
        Me.MIt105 = New System.Windows.Forms.MenuItem()
        Me.MIt110 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MIt31 = New System.Windows.Forms.MenuItem()
        Me.MIt32 = New System.Windows.Forms.MenuItem()
        Me.MIt63 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MIt4 = New System.Windows.Forms.MenuItem()
        Me.MIt65 = New System.Windows.Forms.MenuItem()
        Me.MIt70 = New System.Windows.Forms.MenuItem()
        Me.MIt69 = New System.Windows.Forms.MenuItem()
        Me.MIt38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MIt36 = New System.Windows.Forms.MenuItem()
        Me.MIt52 = New System.Windows.Forms.MenuItem()
        Me.MIt54 = New System.Windows.Forms.MenuItem()
        Me.MIt53 = New System.Windows.Forms.MenuItem()
        Me.MIt35 = New System.Windows.Forms.MenuItem()
        Me.MIt37 = New System.Windows.Forms.MenuItem()
        Me.MIt5 = New System.Windows.Forms.MenuItem()
        Me.MIt61 = New System.Windows.Forms.MenuItem()
        Me.MIt20 = New System.Windows.Forms.MenuItem()
        Me.MIt33 = New System.Windows.Forms.MenuItem()
        Me.MIt43 = New System.Windows.Forms.MenuItem()
        Me.MIt49 = New System.Windows.Forms.MenuItem()
        Me.MIt62 = New System.Windows.Forms.MenuItem()
        Me.MIt60 = New System.Windows.Forms.MenuItem()
        Me.MIt6 = New System.Windows.Forms.MenuItem()
        Me.MIt73 = New System.Windows.Forms.MenuItem()
        Me.MIt48 = New System.Windows.Forms.MenuItem()
        Me.MIt42 = New System.Windows.Forms.MenuItem()
        Me.MIt7 = New System.Windows.Forms.MenuItem()
        Me.MIt66 = New System.Windows.Forms.MenuItem()
        Me.MIt19 = New System.Windows.Forms.MenuItem()
        Me.MIt67 = New System.Windows.Forms.MenuItem()
        Me.MIt68 = New System.Windows.Forms.MenuItem()
        Me.ImL5 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImL6 = New System.Windows.Forms.ImageList(Me.components)
        Me.PrDlg1 = New System.Windows.Forms.PrintDialog()
        Me.PrDoc1 = New System.Drawing.Printing.PrintDocument()
        Me.PgSetDlg1 = New System.Windows.Forms.PageSetupDialog()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        CType(Me.SBPn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBPn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBPn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBPn4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pn1.SuspendLayout()
        Me.Pn3.SuspendLayout()
        Me.Pn34.SuspendLayout()
        Me.Pn4.SuspendLayout()
        Me.Pn6.SuspendLayout()
        Me.Pn7.SuspendLayout()
        Me.Pn9.SuspendLayout()
        Me.Pn10.SuspendLayout()
        Me.Pn12.SuspendLayout()
        Me.Pn16.SuspendLayout()
        Me.Pn18.SuspendLayout()
        Me.Pn24.SuspendLayout()
        Me.Pn26.SuspendLayout()
        Me.Pn27.SuspendLayout()
        Me.Pn31.SuspendLayout()
        Me.Pn33.SuspendLayout()
        Me.Pn32.SuspendLayout()
        Me.Pn28.SuspendLayout()
        Me.Pn25.SuspendLayout()
        Me.Pn21.SuspendLayout()
        Me.Pn17.SuspendLayout()
        Me.Pn20.SuspendLayout()
        Me.Pn19.SuspendLayout()
        Me.Pn2.SuspendLayout()
        Me.Pn47.SuspendLayout()
        Me.Pn45.SuspendLayout()
        Me.Pn43.SuspendLayout()
        Me.Pn41.SuspendLayout()
        Me.Pn39.SuspendLayout()
        Me.Pn37.SuspendLayout()
        Me.Pn35.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 293)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPn1, Me.SBPn2, Me.SBPn3, Me.SBPn4})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(552, 20)
        Me.StatusBar1.TabIndex = 1
        '
        'SBPn1
        '
        Me.SBPn1.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.SBPn1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBPn1.MinWidth = 0
        '
        'SBPn2
        '
        Me.SBPn2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.SBPn2.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBPn2.MinWidth = 0
        '
        'SBPn3
        '
        Me.SBPn3.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.SBPn3.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SBPn3.MinWidth = 0
        '
        'SBPn4
        '
        Me.SBPn4.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Pn1
        '
        Me.Pn1.BackColor = System.Drawing.SystemColors.Control
        Me.Pn1.Controls.Add(Me.Pn3)
        Me.Pn1.Controls.Add(Me.Pn2)
        Me.Pn1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn1.DockPadding.Bottom = 20
        Me.Pn1.Location = New System.Drawing.Point(0, 0)
        Me.Pn1.Name = "Pn1"
        Me.Pn1.Size = New System.Drawing.Size(552, 313)
        Me.Pn1.TabIndex = 0
        '
        'Pn3
        '
        Me.Pn3.BackColor = System.Drawing.SystemColors.Window
        Me.Pn3.Controls.Add(Me.Pn15)
        Me.Pn3.Controls.Add(Me.Pn14)
        Me.Pn3.Controls.Add(Me.Pn13)
        Me.Pn3.Controls.Add(Me.Pn34)
        Me.Pn3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn3.Location = New System.Drawing.Point(0, 102)
        Me.Pn3.Name = "Pn3"
        Me.Pn3.Size = New System.Drawing.Size(552, 191)
        Me.Pn3.TabIndex = 0
        '
        'Pn15
        '
        Me.Pn15.BackColor = System.Drawing.SystemColors.Control
        Me.Pn15.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pn15.Location = New System.Drawing.Point(0, 191)
        Me.Pn15.Name = "Pn15"
        Me.Pn15.Size = New System.Drawing.Size(552, 0)
        Me.Pn15.TabIndex = 5
        '
        'Pn14
        '
        Me.Pn14.BackColor = System.Drawing.SystemColors.Control
        Me.Pn14.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pn14.Location = New System.Drawing.Point(552, 0)
        Me.Pn14.Name = "Pn14"
        Me.Pn14.Size = New System.Drawing.Size(0, 191)
        Me.Pn14.TabIndex = 4
        '
        'Pn13
        '
        Me.Pn13.BackColor = System.Drawing.SystemColors.Control
        Me.Pn13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pn13.Location = New System.Drawing.Point(0, 0)
        Me.Pn13.Name = "Pn13"
        Me.Pn13.Size = New System.Drawing.Size(0, 191)
        Me.Pn13.TabIndex = 3
        '
        'Pn34
        '
        Me.Pn34.Controls.Add(Me.Pn4)
        Me.Pn34.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn34.Location = New System.Drawing.Point(0, 0)
        Me.Pn34.Name = "Pn34"
        Me.Pn34.Size = New System.Drawing.Size(552, 191)
        Me.Pn34.TabIndex = 0
        '
        'Pn4
        '
        Me.Pn4.Controls.Add(Me.Pn6)
        Me.Pn4.Controls.Add(Me.Spl1)
        Me.Pn4.Controls.Add(Me.Pn5)
        Me.Pn4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn4.Location = New System.Drawing.Point(0, 0)
        Me.Pn4.Name = "Pn4"
        Me.Pn4.Size = New System.Drawing.Size(552, 191)
        Me.Pn4.TabIndex = 0
        '
        'Pn6
        '
        Me.Pn6.Controls.Add(Me.Pn7)
        Me.Pn6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn6.Location = New System.Drawing.Point(0, 0)
        Me.Pn6.Name = "Pn6"
        Me.Pn6.Size = New System.Drawing.Size(549, 191)
        Me.Pn6.TabIndex = 2
        '
        'Pn7
        '
        Me.Pn7.Controls.Add(Me.Pn9)
        Me.Pn7.Controls.Add(Me.Spl2)
        Me.Pn7.Controls.Add(Me.Pn8)
        Me.Pn7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn7.Location = New System.Drawing.Point(0, 0)
        Me.Pn7.Name = "Pn7"
        Me.Pn7.Size = New System.Drawing.Size(549, 191)
        Me.Pn7.TabIndex = 0
        '
        'Pn9
        '
        Me.Pn9.Controls.Add(Me.Pn10)
        Me.Pn9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn9.Location = New System.Drawing.Point(0, 0)
        Me.Pn9.Name = "Pn9"
        Me.Pn9.Size = New System.Drawing.Size(549, 188)
        Me.Pn9.TabIndex = 2
        '
        'Pn10
        '
        Me.Pn10.Controls.Add(Me.Pn12)
        Me.Pn10.Controls.Add(Me.Spl3)
        Me.Pn10.Controls.Add(Me.Pn11)
        Me.Pn10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn10.Location = New System.Drawing.Point(0, 0)
        Me.Pn10.Name = "Pn10"
        Me.Pn10.Size = New System.Drawing.Size(549, 188)
        Me.Pn10.TabIndex = 0
        '
        'Pn12
        '
        Me.Pn12.BackColor = System.Drawing.SystemColors.Control
        Me.Pn12.Controls.Add(Me.Pn16)
        Me.Pn12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn12.Location = New System.Drawing.Point(3, 0)
        Me.Pn12.Name = "Pn12"
        Me.Pn12.Size = New System.Drawing.Size(546, 188)
        Me.Pn12.TabIndex = 2
        '
        'Pn16
        '
        Me.Pn16.BackColor = System.Drawing.SystemColors.Window
        Me.Pn16.Controls.Add(Me.Pn18)
        Me.Pn16.Controls.Add(Me.Spl4)
        Me.Pn16.Controls.Add(Me.Pn17)
        Me.Pn16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn16.Location = New System.Drawing.Point(0, 0)
        Me.Pn16.Name = "Pn16"
        Me.Pn16.Size = New System.Drawing.Size(546, 188)
        Me.Pn16.TabIndex = 0
        '
        'Pn18
        '
        Me.Pn18.BackColor = System.Drawing.SystemColors.Control
        Me.Pn18.Controls.Add(Me.Pn24)
        Me.Pn18.Controls.Add(Me.Pn21)
        Me.Pn18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn18.Location = New System.Drawing.Point(203, 0)
        Me.Pn18.Name = "Pn18"
        Me.Pn18.Size = New System.Drawing.Size(343, 188)
        Me.Pn18.TabIndex = 2
        '
        'Pn24
        '
        Me.Pn24.BackColor = System.Drawing.SystemColors.Window
        Me.Pn24.Controls.Add(Me.Pn26)
        Me.Pn24.Controls.Add(Me.Spl7)
        Me.Pn24.Controls.Add(Me.Pn25)
        Me.Pn24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn24.Location = New System.Drawing.Point(0, 0)
        Me.Pn24.Name = "Pn24"
        Me.Pn24.Size = New System.Drawing.Size(343, 188)
        Me.Pn24.TabIndex = 0
        '
        'Pn26
        '
        Me.Pn26.BackColor = System.Drawing.SystemColors.Window
        Me.Pn26.Controls.Add(Me.Pn27)
        Me.Pn26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn26.Location = New System.Drawing.Point(103, 0)
        Me.Pn26.Name = "Pn26"
        Me.Pn26.Size = New System.Drawing.Size(240, 188)
        Me.Pn26.TabIndex = 2
        '
        'Pn27
        '
        Me.Pn27.BackColor = System.Drawing.SystemColors.Control
        Me.Pn27.Controls.Add(Me.Pn31)
        Me.Pn27.Controls.Add(Me.Pn28)
        Me.Pn27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn27.Location = New System.Drawing.Point(0, 0)
        Me.Pn27.Name = "Pn27"
        Me.Pn27.Size = New System.Drawing.Size(240, 188)
        Me.Pn27.TabIndex = 0
        '
        'Pn31
        '
        Me.Pn31.BackColor = System.Drawing.SystemColors.Window
        Me.Pn31.Controls.Add(Me.Pn33)
        Me.Pn31.Controls.Add(Me.Spl9)
        Me.Pn31.Controls.Add(Me.Pn32)
        Me.Pn31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn31.Location = New System.Drawing.Point(0, 0)
        Me.Pn31.Name = "Pn31"
        Me.Pn31.Size = New System.Drawing.Size(240, 188)
        Me.Pn31.TabIndex = 0
        '
        'Pn33
        '
        Me.Pn33.Controls.Add(Me.RTB1)
        Me.Pn33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn33.Location = New System.Drawing.Point(0, 0)
        Me.Pn33.Name = "Pn33"
        Me.Pn33.Size = New System.Drawing.Size(119, 188)
        Me.Pn33.TabIndex = 0
        '
        'RTB1
        '
        Me.RTB1.AcceptsTab = True
        Me.RTB1.AllowDrop = True
        Me.RTB1.ContextMenu = Me.CntMn1
        Me.RTB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTB1.HideSelection = False
        Me.RTB1.Location = New System.Drawing.Point(0, 0)
        Me.RTB1.Name = "RTB1"
        Me.RTB1.Size = New System.Drawing.Size(119, 188)
        Me.RTB1.TabIndex = 0
        Me.RTB1.Text = ""
        '
        'CntMn1
        '
        Me.CntMn1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt76})
        '
        'MIt76
        '
        Me.MIt76.Index = 0
        Me.MIt76.Text = "Save document as..."
        '
        'Spl9
        '
        Me.Spl9.BackColor = System.Drawing.SystemColors.Control
        Me.Spl9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Spl9.Location = New System.Drawing.Point(119, 0)
        Me.Spl9.MinExtra = 0
        Me.Spl9.MinSize = 0
        Me.Spl9.Name = "Spl9"
        Me.Spl9.Size = New System.Drawing.Size(3, 188)
        Me.Spl9.TabIndex = 1
        Me.Spl9.TabStop = False
        Me.Spl9.Visible = False
        '
        'Pn32
        '
        Me.Pn32.Controls.Add(Me.RTB2)
        Me.Pn32.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pn32.Location = New System.Drawing.Point(122, 0)
        Me.Pn32.Name = "Pn32"
        Me.Pn32.Size = New System.Drawing.Size(118, 188)
        Me.Pn32.TabIndex = 2
        '
        'RTB2
        '
        Me.RTB2.AcceptsTab = True
        Me.RTB2.AllowDrop = True
        Me.RTB2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTB2.HideSelection = False
        Me.RTB2.Location = New System.Drawing.Point(0, 0)
        Me.RTB2.Name = "RTB2"
        Me.RTB2.Size = New System.Drawing.Size(118, 188)
        Me.RTB2.TabIndex = 0
        Me.RTB2.Text = ""
        '
        'Pn28
        '
        Me.Pn28.BackColor = System.Drawing.SystemColors.Window
        Me.Pn28.Controls.Add(Me.Pn30)
        Me.Pn28.Controls.Add(Me.Spl8)
        Me.Pn28.Controls.Add(Me.Pn29)
        Me.Pn28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn28.Location = New System.Drawing.Point(0, 0)
        Me.Pn28.Name = "Pn28"
        Me.Pn28.Size = New System.Drawing.Size(240, 188)
        Me.Pn28.TabIndex = 0
        '
        'Pn30
        '
        Me.Pn30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn30.Location = New System.Drawing.Point(0, 0)
        Me.Pn30.Name = "Pn30"
        Me.Pn30.Size = New System.Drawing.Size(240, 185)
        Me.Pn30.TabIndex = 0
        '
        'Spl8
        '
        Me.Spl8.BackColor = System.Drawing.SystemColors.Control
        Me.Spl8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Spl8.Location = New System.Drawing.Point(0, 185)
        Me.Spl8.MinExtra = 0
        Me.Spl8.MinSize = 0
        Me.Spl8.Name = "Spl8"
        Me.Spl8.Size = New System.Drawing.Size(240, 3)
        Me.Spl8.TabIndex = 1
        Me.Spl8.TabStop = False
        Me.Spl8.Visible = False
        '
        'Pn29
        '
        Me.Pn29.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pn29.Location = New System.Drawing.Point(0, 188)
        Me.Pn29.Name = "Pn29"
        Me.Pn29.Size = New System.Drawing.Size(240, 0)
        Me.Pn29.TabIndex = 2
        '
        'Spl7
        '
        Me.Spl7.BackColor = System.Drawing.SystemColors.Control
        Me.Spl7.Location = New System.Drawing.Point(100, 0)
        Me.Spl7.MinExtra = 100
        Me.Spl7.MinSize = 0
        Me.Spl7.Name = "Spl7"
        Me.Spl7.Size = New System.Drawing.Size(3, 188)
        Me.Spl7.TabIndex = 1
        Me.Spl7.TabStop = False
        '
        'Pn25
        '
        Me.Pn25.BackColor = System.Drawing.SystemColors.Control
        Me.Pn25.Controls.Add(Me.Btn3)
        Me.Pn25.Controls.Add(Me.LVE31)
        Me.Pn25.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pn25.Location = New System.Drawing.Point(0, 0)
        Me.Pn25.Name = "Pn25"
        Me.Pn25.Size = New System.Drawing.Size(100, 188)
        Me.Pn25.TabIndex = 0
        '
        'Btn3
        '
        Me.Btn3.BackColor = System.Drawing.SystemColors.Control
        Me.Btn3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn3.ImageIndex = 2
        Me.Btn3.ImageList = Me.ImL3
        Me.Btn3.Location = New System.Drawing.Point(0, 1)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(100, 18)
        Me.Btn3.TabIndex = 1
        Me.Btn3.TabStop = False
        Me.Btn3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImL3
        '
        Me.ImL3.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL3.ImageStream = CType(resources.GetObject("ImL3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL3.TransparentColor = System.Drawing.Color.Empty
        '
        'LVE31
        '
        Me.LVE31.AllowDrop = True
        Me.LVE31.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClHd3})
        Me.LVE31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVE31.FullRowSelect = True
        Me.LVE31.GridLines = True
        Me.LVE31.HideSelection = False
        Me.LVE31.Location = New System.Drawing.Point(0, 0)
        Me.LVE31.MultiSelect = False
        Me.LVE31.Name = "LVE31"
        Me.LVE31.Size = New System.Drawing.Size(100, 188)
        Me.LVE31.TabIndex = 0
        Me.LVE31.View = System.Windows.Forms.View.Details
        '
        'ClHd3
        '
        Me.ClHd3.Text = "Dokuments"
        '
        'Pn21
        '
        Me.Pn21.BackColor = System.Drawing.SystemColors.Window
        Me.Pn21.Controls.Add(Me.Pn23)
        Me.Pn21.Controls.Add(Me.Spl6)
        Me.Pn21.Controls.Add(Me.Pn22)
        Me.Pn21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn21.Location = New System.Drawing.Point(0, 0)
        Me.Pn21.Name = "Pn21"
        Me.Pn21.Size = New System.Drawing.Size(343, 188)
        Me.Pn21.TabIndex = 0
        '
        'Pn23
        '
        Me.Pn23.BackColor = System.Drawing.SystemColors.Window
        Me.Pn23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn23.Location = New System.Drawing.Point(0, 103)
        Me.Pn23.Name = "Pn23"
        Me.Pn23.Size = New System.Drawing.Size(343, 85)
        Me.Pn23.TabIndex = 2
        '
        'Spl6
        '
        Me.Spl6.BackColor = System.Drawing.SystemColors.Control
        Me.Spl6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Spl6.Location = New System.Drawing.Point(0, 100)
        Me.Spl6.MinExtra = 0
        Me.Spl6.MinSize = 0
        Me.Spl6.Name = "Spl6"
        Me.Spl6.Size = New System.Drawing.Size(343, 3)
        Me.Spl6.TabIndex = 1
        Me.Spl6.TabStop = False
        '
        'Pn22
        '
        Me.Pn22.BackColor = System.Drawing.SystemColors.Control
        Me.Pn22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pn22.Location = New System.Drawing.Point(0, 0)
        Me.Pn22.Name = "Pn22"
        Me.Pn22.Size = New System.Drawing.Size(343, 100)
        Me.Pn22.TabIndex = 0
        '
        'Spl4
        '
        Me.Spl4.BackColor = System.Drawing.SystemColors.Control
        Me.Spl4.Location = New System.Drawing.Point(200, 0)
        Me.Spl4.MinExtra = 103
        Me.Spl4.MinSize = 0
        Me.Spl4.Name = "Spl4"
        Me.Spl4.Size = New System.Drawing.Size(3, 188)
        Me.Spl4.TabIndex = 1
        Me.Spl4.TabStop = False
        '
        'Pn17
        '
        Me.Pn17.BackColor = System.Drawing.SystemColors.Control
        Me.Pn17.Controls.Add(Me.Pn20)
        Me.Pn17.Controls.Add(Me.Spl5)
        Me.Pn17.Controls.Add(Me.Pn19)
        Me.Pn17.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pn17.Location = New System.Drawing.Point(0, 0)
        Me.Pn17.Name = "Pn17"
        Me.Pn17.Size = New System.Drawing.Size(200, 188)
        Me.Pn17.TabIndex = 0
        '
        'Pn20
        '
        Me.Pn20.BackColor = System.Drawing.SystemColors.Control
        Me.Pn20.Controls.Add(Me.Btn2)
        Me.Pn20.Controls.Add(Me.LVE2)
        Me.Pn20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn20.DockPadding.Top = 17
        Me.Pn20.Location = New System.Drawing.Point(101, 0)
        Me.Pn20.Name = "Pn20"
        Me.Pn20.Size = New System.Drawing.Size(99, 188)
        Me.Pn20.TabIndex = 2
        '
        'Btn2
        '
        Me.Btn2.BackColor = System.Drawing.SystemColors.Control
        Me.Btn2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn2.ImageIndex = 1
        Me.Btn2.ImageList = Me.ImL3
        Me.Btn2.Location = New System.Drawing.Point(0, 1)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(99, 18)
        Me.Btn2.TabIndex = 1
        Me.Btn2.TabStop = False
        Me.Btn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVE2
        '
        Me.LVE2.AllowDrop = True
        Me.LVE2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClHd2})
        Me.LVE2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVE2.FullRowSelect = True
        Me.LVE2.GridLines = True
        Me.LVE2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVE2.HideSelection = False
        Me.LVE2.Location = New System.Drawing.Point(0, 17)
        Me.LVE2.MultiSelect = False
        Me.LVE2.Name = "LVE2"
        Me.LVE2.Size = New System.Drawing.Size(99, 171)
        Me.LVE2.TabIndex = 0
        Me.LVE2.View = System.Windows.Forms.View.Details
        '
        'ClHd2
        '
        Me.ClHd2.Text = "Small Safe"
        '
        'Spl5
        '
        Me.Spl5.BackColor = System.Drawing.SystemColors.Control
        Me.Spl5.Location = New System.Drawing.Point(98, 0)
        Me.Spl5.MinExtra = 0
        Me.Spl5.MinSize = 0
        Me.Spl5.Name = "Spl5"
        Me.Spl5.Size = New System.Drawing.Size(3, 188)
        Me.Spl5.TabIndex = 1
        Me.Spl5.TabStop = False
        '
        'Pn19
        '
        Me.Pn19.BackColor = System.Drawing.SystemColors.Control
        Me.Pn19.Controls.Add(Me.Btn1)
        Me.Pn19.Controls.Add(Me.LVE1)
        Me.Pn19.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pn19.DockPadding.Top = 17
        Me.Pn19.Location = New System.Drawing.Point(0, 0)
        Me.Pn19.Name = "Pn19"
        Me.Pn19.Size = New System.Drawing.Size(98, 188)
        Me.Pn19.TabIndex = 0
        '
        'Btn1
        '
        Me.Btn1.BackColor = System.Drawing.SystemColors.Control
        Me.Btn1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn1.ImageIndex = 0
        Me.Btn1.ImageList = Me.ImL3
        Me.Btn1.Location = New System.Drawing.Point(0, 1)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(98, 18)
        Me.Btn1.TabIndex = 1
        Me.Btn1.TabStop = False
        Me.Btn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LVE1
        '
        Me.LVE1.AllowDrop = True
        Me.LVE1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClHd1})
        Me.LVE1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVE1.FullRowSelect = True
        Me.LVE1.GridLines = True
        Me.LVE1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVE1.HideSelection = False
        Me.LVE1.Location = New System.Drawing.Point(0, 17)
        Me.LVE1.MultiSelect = False
        Me.LVE1.Name = "LVE1"
        Me.LVE1.Size = New System.Drawing.Size(98, 171)
        Me.LVE1.TabIndex = 0
        Me.LVE1.View = System.Windows.Forms.View.Details
        '
        'ClHd1
        '
        Me.ClHd1.Text = "Big Safe"
        '
        'Spl3
        '
        Me.Spl3.BackColor = System.Drawing.SystemColors.Control
        Me.Spl3.Location = New System.Drawing.Point(0, 0)
        Me.Spl3.MinExtra = 0
        Me.Spl3.MinSize = 0
        Me.Spl3.Name = "Spl3"
        Me.Spl3.Size = New System.Drawing.Size(3, 188)
        Me.Spl3.TabIndex = 1
        Me.Spl3.TabStop = False
        Me.Spl3.Visible = False
        '
        'Pn11
        '
        Me.Pn11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pn11.Location = New System.Drawing.Point(0, 0)
        Me.Pn11.Name = "Pn11"
        Me.Pn11.Size = New System.Drawing.Size(0, 188)
        Me.Pn11.TabIndex = 0
        '
        'Spl2
        '
        Me.Spl2.BackColor = System.Drawing.SystemColors.Control
        Me.Spl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Spl2.Location = New System.Drawing.Point(0, 188)
        Me.Spl2.MinExtra = 0
        Me.Spl2.MinSize = 0
        Me.Spl2.Name = "Spl2"
        Me.Spl2.Size = New System.Drawing.Size(549, 3)
        Me.Spl2.TabIndex = 1
        Me.Spl2.TabStop = False
        Me.Spl2.Visible = False
        '
        'Pn8
        '
        Me.Pn8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pn8.Location = New System.Drawing.Point(0, 191)
        Me.Pn8.Name = "Pn8"
        Me.Pn8.Size = New System.Drawing.Size(549, 0)
        Me.Pn8.TabIndex = 0
        '
        'Spl1
        '
        Me.Spl1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Spl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Spl1.Location = New System.Drawing.Point(549, 0)
        Me.Spl1.MinExtra = 0
        Me.Spl1.MinSize = 0
        Me.Spl1.Name = "Spl1"
        Me.Spl1.Size = New System.Drawing.Size(3, 191)
        Me.Spl1.TabIndex = 1
        Me.Spl1.TabStop = False
        Me.Spl1.Visible = False
        '
        'Pn5
        '
        Me.Pn5.BackColor = System.Drawing.SystemColors.Control
        Me.Pn5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pn5.Location = New System.Drawing.Point(552, 0)
        Me.Pn5.Name = "Pn5"
        Me.Pn5.Size = New System.Drawing.Size(0, 191)
        Me.Pn5.TabIndex = 0
        '
        'Pn2
        '
        Me.Pn2.AllowDrop = True
        Me.Pn2.BackColor = System.Drawing.SystemColors.Control
        Me.Pn2.Controls.Add(Me.Pn47)
        Me.Pn2.Controls.Add(Me.Pn45)
        Me.Pn2.Controls.Add(Me.Pn43)
        Me.Pn2.Controls.Add(Me.Pn41)
        Me.Pn2.Controls.Add(Me.Pn39)
        Me.Pn2.Controls.Add(Me.Pn37)
        Me.Pn2.Controls.Add(Me.Pn35)
        Me.Pn2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pn2.Location = New System.Drawing.Point(0, 0)
        Me.Pn2.Name = "Pn2"
        Me.Pn2.Size = New System.Drawing.Size(552, 102)
        Me.Pn2.TabIndex = 1
        '
        'Pn47
        '
        Me.Pn47.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn47.Controls.Add(Me.ChBx1)
        Me.Pn47.Controls.Add(Me.Pn48)
        Me.Pn47.Controls.Add(Me.TBr8)
        Me.Pn47.Controls.Add(Me.Cmb4)
        Me.Pn47.Location = New System.Drawing.Point(220, 78)
        Me.Pn47.Name = "Pn47"
        Me.Pn47.Size = New System.Drawing.Size(205, 24)
        Me.Pn47.TabIndex = 6
        '
        'ChBx1
        '
        Me.ChBx1.Location = New System.Drawing.Point(134, 0)
        Me.ChBx1.Name = "ChBx1"
        Me.ChBx1.Size = New System.Drawing.Size(14, 24)
        Me.ChBx1.TabIndex = 2
        '
        'Pn48
        '
        Me.Pn48.BackgroundImage = CType(resources.GetObject("Pn48.BackgroundImage"), System.Drawing.Image)
        Me.Pn48.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn48.Location = New System.Drawing.Point(0, 0)
        Me.Pn48.Name = "Pn48"
        Me.Pn48.Size = New System.Drawing.Size(8, 24)
        Me.Pn48.TabIndex = 0
        '
        'TBr8
        '
        Me.TBr8.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr8.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB73, Me.TBB74, Me.TBB72})
        Me.TBr8.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr8.Divider = False
        Me.TBr8.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr8.DropDownArrows = True
        Me.TBr8.ImageList = Me.ImL1
        Me.TBr8.Location = New System.Drawing.Point(148, 1)
        Me.TBr8.Name = "TBr8"
        Me.TBr8.ShowToolTips = True
        Me.TBr8.Size = New System.Drawing.Size(54, 26)
        Me.TBr8.TabIndex = 3
        '
        'TBB73
        '
        Me.TBB73.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB74
        '
        Me.TBB74.ImageIndex = 15
        Me.TBB74.ToolTipText = "Search back"
        '
        'TBB72
        '
        Me.TBB72.ImageIndex = 14
        Me.TBB72.ToolTipText = "Search next"
        '
        'ImL1
        '
        Me.ImL1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL1.ImageStream = CType(resources.GetObject("ImL1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL1.TransparentColor = System.Drawing.Color.Magenta
        '
        'Cmb4
        '
        Me.Cmb4.Location = New System.Drawing.Point(9, 1)
        Me.Cmb4.MaxLength = 1000
        Me.Cmb4.Name = "Cmb4"
        Me.Cmb4.Size = New System.Drawing.Size(121, 21)
        Me.Cmb4.TabIndex = 1
        '
        'Pn45
        '
        Me.Pn45.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn45.Controls.Add(Me.Pn46)
        Me.Pn45.Controls.Add(Me.TBr7)
        Me.Pn45.Location = New System.Drawing.Point(0, 78)
        Me.Pn45.Name = "Pn45"
        Me.Pn45.Size = New System.Drawing.Size(220, 24)
        Me.Pn45.TabIndex = 5
        '
        'Pn46
        '
        Me.Pn46.BackgroundImage = CType(resources.GetObject("Pn46.BackgroundImage"), System.Drawing.Image)
        Me.Pn46.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn46.Location = New System.Drawing.Point(0, 0)
        Me.Pn46.Name = "Pn46"
        Me.Pn46.Size = New System.Drawing.Size(8, 24)
        Me.Pn46.TabIndex = 0
        '
        'TBr7
        '
        Me.TBr7.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr7.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB60, Me.TBB61, Me.TBB62, Me.TBB63, Me.TBB64, Me.TBB65, Me.TBB66, Me.TBB67, Me.TBB68, Me.TBB69, Me.TBB70, Me.TBB71, Me.TBB75, Me.TBB76, Me.TBB77})
        Me.TBr7.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr7.Divider = False
        Me.TBr7.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr7.DropDownArrows = True
        Me.TBr7.ImageList = Me.ImL4
        Me.TBr7.Location = New System.Drawing.Point(9, 1)
        Me.TBr7.Name = "TBr7"
        Me.TBr7.ShowToolTips = True
        Me.TBr7.Size = New System.Drawing.Size(208, 26)
        Me.TBr7.TabIndex = 1
        '
        'TBB60
        '
        Me.TBB60.Enabled = False
        Me.TBB60.ImageIndex = 8
        Me.TBB60.Tag = Me.MIt108
        Me.TBB60.ToolTipText = "Previous document (2 field)"
        '
        'MIt108
        '
        Me.MIt108.Index = 3
        Me.MIt108.Text = "Back for 2"
        '
        'TBB61
        '
        Me.TBB61.Enabled = False
        Me.TBB61.ImageIndex = 9
        Me.TBB61.Tag = Me.MIt109
        Me.TBB61.ToolTipText = "Next document (2 field)"
        '
        'MIt109
        '
        Me.MIt109.Index = 4
        Me.MIt109.Text = "Onward for 2"
        '
        'TBB62
        '
        Me.TBB62.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB63
        '
        Me.TBB63.ImageIndex = 0
        Me.TBB63.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB63.Tag = Me.MIt93
        Me.TBB63.ToolTipText = "Separate on Vertikally"
        '
        'MIt93
        '
        Me.MIt93.Index = 0
        Me.MIt93.Text = "Separate on &Vert"
        '
        'TBB64
        '
        Me.TBB64.ImageIndex = 1
        Me.TBB64.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB64.Tag = Me.MIt92
        Me.TBB64.ToolTipText = "Separate on Gorizontali"
        '
        'MIt92
        '
        Me.MIt92.Index = 1
        Me.MIt92.Text = "Separate on &Goriz"
        '
        'TBB65
        '
        Me.TBB65.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB66
        '
        Me.TBB66.Enabled = False
        Me.TBB66.ImageIndex = 2
        Me.TBB66.Tag = Me.MIt94
        Me.TBB66.ToolTipText = "Add chosen from 1 in 2"
        '
        'MIt94
        '
        Me.MIt94.Index = 5
        Me.MIt94.Text = "&Add chosen from 1 in 2"
        '
        'TBB67
        '
        Me.TBB67.Enabled = False
        Me.TBB67.ImageIndex = 4
        Me.TBB67.ToolTipText = "Clean 2 Editor"
        '
        'TBB68
        '
        Me.TBB68.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB69
        '
        Me.TBB69.Enabled = False
        Me.TBB69.ImageIndex = 5
        Me.TBB69.Tag = Me.MIt120
        Me.TBB69.ToolTipText = "Find last document for 2 Editor"
        '
        'MIt120
        '
        Me.MIt120.Index = 3
        Me.MIt120.Text = "&Find last adress for 2 Editor"
        '
        'TBB70
        '
        Me.TBB70.Enabled = False
        Me.TBB70.ImageIndex = 6
        Me.TBB70.Tag = Me.MIt121
        Me.TBB70.ToolTipText = "Change in 1 from 2"
        '
        'MIt121
        '
        Me.MIt121.Index = 4
        Me.MIt121.Text = "&Change in 1 Editor from 2"
        '
        'TBB71
        '
        Me.TBB71.Enabled = False
        Me.TBB71.ImageIndex = 7
        Me.TBB71.ToolTipText = "Copy last document for 2 fields without opening"
        Me.TBB71.Visible = False
        '
        'TBB75
        '
        Me.TBB75.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.TBB75.Visible = False
        '
        'TBB76
        '
        Me.TBB76.Enabled = False
        Me.TBB76.ImageIndex = 14
        Me.TBB76.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB76.Tag = Me.MIt142
        Me.TBB76.ToolTipText = "Synchronous processing"
        Me.TBB76.Visible = False
        '
        'MIt142
        '
        Me.MIt142.Index = 7
        Me.MIt142.Text = "_&Synchronous processing"
        Me.MIt142.Visible = False
        '
        'TBB77
        '
        Me.TBB77.Enabled = False
        Me.TBB77.ImageIndex = 15
        Me.TBB77.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB77.Tag = Me.MIt143
        Me.TBB77.ToolTipText = "Synchronous rolling"
        Me.TBB77.Visible = False
        '
        'MIt143
        '
        Me.MIt143.Index = 8
        Me.MIt143.Text = "_Synchronous &rolling"
        Me.MIt143.Visible = False
        '
        'ImL4
        '
        Me.ImL4.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL4.ImageStream = CType(resources.GetObject("ImL4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL4.TransparentColor = System.Drawing.Color.Magenta
        '
        'Pn43
        '
        Me.Pn43.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn43.Controls.Add(Me.Pn44)
        Me.Pn43.Controls.Add(Me.TBr6)
        Me.Pn43.Location = New System.Drawing.Point(364, 52)
        Me.Pn43.Name = "Pn43"
        Me.Pn43.Size = New System.Drawing.Size(189, 24)
        Me.Pn43.TabIndex = 4
        '
        'Pn44
        '
        Me.Pn44.BackgroundImage = CType(resources.GetObject("Pn44.BackgroundImage"), System.Drawing.Image)
        Me.Pn44.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn44.Location = New System.Drawing.Point(0, 0)
        Me.Pn44.Name = "Pn44"
        Me.Pn44.Size = New System.Drawing.Size(8, 24)
        Me.Pn44.TabIndex = 0
        '
        'TBr6
        '
        Me.TBr6.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr6.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB54, Me.TBB55, Me.TBB56, Me.TBB78, Me.TBB59, Me.TBB80, Me.TBB58, Me.TBB57, Me.TBB81})
        Me.TBr6.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr6.Divider = False
        Me.TBr6.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr6.DropDownArrows = True
        Me.TBr6.ImageList = Me.ImL4
        Me.TBr6.Location = New System.Drawing.Point(9, 1)
        Me.TBr6.Name = "TBr6"
        Me.TBr6.ShowToolTips = True
        Me.TBr6.Size = New System.Drawing.Size(177, 26)
        Me.TBr6.TabIndex = 1
        '
        'TBB54
        '
        Me.TBB54.Enabled = False
        Me.TBB54.ImageIndex = 8
        Me.TBB54.Tag = Me.MIt106
        Me.TBB54.ToolTipText = "Previous document"
        '
        'MIt106
        '
        Me.MIt106.Index = 0
        Me.MIt106.Text = "Back for 1"
        '
        'TBB55
        '
        Me.TBB55.Enabled = False
        Me.TBB55.ImageIndex = 9
        Me.TBB55.Tag = Me.MIt107
        Me.TBB55.ToolTipText = "Following document"
        '
        'MIt107
        '
        Me.MIt107.Index = 1
        Me.MIt107.Text = "Onward for 1"
        '
        'TBB56
        '
        Me.TBB56.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB78
        '
        Me.TBB78.Enabled = False
        Me.TBB78.ImageIndex = 20
        Me.TBB78.ToolTipText = "Load again"
        '
        'TBB59
        '
        Me.TBB59.ImageIndex = 3
        Me.TBB59.ToolTipText = "Clean 1 Editor"
        '
        'TBB80
        '
        Me.TBB80.ImageIndex = 21
        Me.TBB80.ToolTipText = "Document in Clipboard"
        '
        'TBB58
        '
        Me.TBB58.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB57
        '
        Me.TBB57.ImageIndex = 12
        Me.TBB57.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB57.Tag = Me.MIt51
        Me.TBB57.ToolTipText = "Format of document"
        '
        'MIt51
        '
        Me.MIt51.Index = 0
        Me.MIt51.Text = "&Choice Rtf / Txt"
        '
        'TBB81
        '
        Me.TBB81.Enabled = False
        Me.TBB81.ImageIndex = 22
        Me.TBB81.ToolTipText = "Update dokument in Archive"
        '
        'Pn41
        '
        Me.Pn41.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn41.Controls.Add(Me.Pn42)
        Me.Pn41.Controls.Add(Me.TBr5)
        Me.Pn41.Controls.Add(Me.TBr4)
        Me.Pn41.Controls.Add(Me.Cmb1)
        Me.Pn41.Location = New System.Drawing.Point(189, 52)
        Me.Pn41.Name = "Pn41"
        Me.Pn41.Size = New System.Drawing.Size(175, 24)
        Me.Pn41.TabIndex = 3
        '
        'Pn42
        '
        Me.Pn42.BackgroundImage = CType(resources.GetObject("Pn42.BackgroundImage"), System.Drawing.Image)
        Me.Pn42.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn42.Location = New System.Drawing.Point(0, 0)
        Me.Pn42.Name = "Pn42"
        Me.Pn42.Size = New System.Drawing.Size(8, 24)
        Me.Pn42.TabIndex = 0
        '
        'TBr5
        '
        Me.TBr5.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr5.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB52, Me.TBB53})
        Me.TBr5.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr5.Divider = False
        Me.TBr5.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr5.DropDownArrows = True
        Me.TBr5.ImageList = Me.ImL3
        Me.TBr5.Location = New System.Drawing.Point(128, 1)
        Me.TBr5.Name = "TBr5"
        Me.TBr5.ShowToolTips = True
        Me.TBr5.Size = New System.Drawing.Size(44, 26)
        Me.TBr5.TabIndex = 3
        '
        'TBB52
        '
        Me.TBB52.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB53
        '
        Me.TBB53.DropDownMenu = Me.CntMn2
        Me.TBB53.ImageIndex = 21
        Me.TBB53.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBB53.ToolTipText = "Delete record"
        '
        'TBr4
        '
        Me.TBr4.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr4.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB48, Me.TBB49, Me.TBB50, Me.TBB51})
        Me.TBr4.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr4.Divider = False
        Me.TBr4.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr4.DropDownArrows = True
        Me.TBr4.ImageList = Me.ImL3
        Me.TBr4.Location = New System.Drawing.Point(9, 1)
        Me.TBr4.Name = "TBr4"
        Me.TBr4.ShowToolTips = True
        Me.TBr4.Size = New System.Drawing.Size(77, 26)
        Me.TBr4.TabIndex = 1
        '
        'TBB48
        '
        Me.TBB48.ImageIndex = 16
        Me.TBB48.ToolTipText = "New record 1"
        '
        'TBB49
        '
        Me.TBB49.ImageIndex = 17
        Me.TBB49.ToolTipText = "New record 2"
        '
        'TBB50
        '
        Me.TBB50.ImageIndex = 18
        Me.TBB50.ToolTipText = "New record 3"
        '
        'TBB51
        '
        Me.TBB51.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'Cmb1
        '
        Me.Cmb1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Cmb1.Items.AddRange(New Object() {"6", "8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24"})
        Me.Cmb1.Location = New System.Drawing.Point(87, 1)
        Me.Cmb1.MaxDropDownItems = 12
        Me.Cmb1.Name = "Cmb1"
        Me.Cmb1.Size = New System.Drawing.Size(40, 21)
        Me.Cmb1.TabIndex = 2
        '
        'Pn39
        '
        Me.Pn39.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn39.Controls.Add(Me.Pn40)
        Me.Pn39.Controls.Add(Me.TBr3)
        Me.Pn39.Location = New System.Drawing.Point(0, 52)
        Me.Pn39.Name = "Pn39"
        Me.Pn39.Size = New System.Drawing.Size(189, 24)
        Me.Pn39.TabIndex = 2
        '
        'Pn40
        '
        Me.Pn40.BackgroundImage = CType(resources.GetObject("Pn40.BackgroundImage"), System.Drawing.Image)
        Me.Pn40.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn40.Location = New System.Drawing.Point(0, 0)
        Me.Pn40.Name = "Pn40"
        Me.Pn40.Size = New System.Drawing.Size(8, 24)
        Me.Pn40.TabIndex = 0
        '
        'TBr3
        '
        Me.TBr3.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr3.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB37, Me.TBB38, Me.TBB39, Me.TBB40, Me.TBB41, Me.TBB42, Me.TBB43, Me.TBB44, Me.TBB45, Me.TBB46, Me.TBB47})
        Me.TBr3.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr3.Divider = False
        Me.TBr3.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr3.DropDownArrows = True
        Me.TBr3.ImageList = Me.ImL3
        Me.TBr3.Location = New System.Drawing.Point(9, 1)
        Me.TBr3.Name = "TBr3"
        Me.TBr3.ShowToolTips = True
        Me.TBr3.Size = New System.Drawing.Size(177, 26)
        Me.TBr3.TabIndex = 1
        '
        'TBB37
        '
        Me.TBB37.ImageIndex = 3
        Me.TBB37.Tag = Me.MIt56
        Me.TBB37.ToolTipText = "View"
        '
        'MIt56
        '
        Me.MIt56.Checked = True
        Me.MIt56.Index = 0
        Me.MIt56.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.MIt56.Text = "List 3  on Left/ Over"
        '
        'TBB38
        '
        Me.TBB38.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB39
        '
        Me.TBB39.ImageIndex = 5
        Me.TBB39.Pushed = True
        Me.TBB39.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB39.Tag = Me.MIt84
        Me.TBB39.ToolTipText = "Hide/show (+3)"
        '
        'MIt84
        '
        Me.MIt84.Checked = True
        Me.MIt84.Index = 2
        Me.MIt84.Text = "Lists 1,2  to hide/ show"
        '
        'TBB40
        '
        Me.TBB40.ImageIndex = 7
        Me.TBB40.Pushed = True
        Me.TBB40.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB40.Tag = Me.MIt85
        Me.TBB40.ToolTipText = "Hide/show"
        '
        'MIt85
        '
        Me.MIt85.Checked = True
        Me.MIt85.Index = 3
        Me.MIt85.Text = "List 1       to hide/ show"
        '
        'TBB41
        '
        Me.TBB41.ImageIndex = 8
        Me.TBB41.Pushed = True
        Me.TBB41.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB41.Tag = Me.MIt86
        Me.TBB41.ToolTipText = "Hide/show"
        '
        'MIt86
        '
        Me.MIt86.Checked = True
        Me.MIt86.Index = 4
        Me.MIt86.Text = "List 2       to hide/ show"
        '
        'TBB42
        '
        Me.TBB42.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB43
        '
        Me.TBB43.ImageIndex = 10
        Me.TBB43.Pushed = True
        Me.TBB43.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB43.Tag = Me.MIt88
        Me.TBB43.ToolTipText = "Hide/show"
        '
        'MIt88
        '
        Me.MIt88.Checked = True
        Me.MIt88.Index = 6
        Me.MIt88.Text = "Elements 3,4  to hide/ show"
        '
        'TBB44
        '
        Me.TBB44.ImageIndex = 12
        Me.TBB44.Pushed = True
        Me.TBB44.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB44.Tag = Me.MIt89
        Me.TBB44.ToolTipText = "Hide/show"
        '
        'MIt89
        '
        Me.MIt89.Checked = True
        Me.MIt89.Index = 7
        Me.MIt89.Text = "List 3              to hide/ show"
        '
        'TBB45
        '
        Me.TBB45.ImageIndex = 13
        Me.TBB45.Pushed = True
        Me.TBB45.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB45.Tag = Me.MIt90
        Me.TBB45.ToolTipText = "Hide/show"
        '
        'MIt90
        '
        Me.MIt90.Checked = True
        Me.MIt90.Index = 8
        Me.MIt90.Text = "Editors 4          to hide/ show"
        '
        'TBB46
        '
        Me.TBB46.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.TBB46.Visible = False
        '
        'TBB47
        '
        Me.TBB47.ImageIndex = 27
        Me.TBB47.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB47.ToolTipText = "Panel to information"
        Me.TBB47.Visible = False
        '
        'Pn37
        '
        Me.Pn37.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn37.Controls.Add(Me.Pn38)
        Me.Pn37.Controls.Add(Me.Cmb3)
        Me.Pn37.Controls.Add(Me.Cmb2)
        Me.Pn37.Controls.Add(Me.TBr2)
        Me.Pn37.Location = New System.Drawing.Point(0, 26)
        Me.Pn37.Name = "Pn37"
        Me.Pn37.Size = New System.Drawing.Size(550, 24)
        Me.Pn37.TabIndex = 1
        '
        'Pn38
        '
        Me.Pn38.BackgroundImage = CType(resources.GetObject("Pn38.BackgroundImage"), System.Drawing.Image)
        Me.Pn38.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn38.Location = New System.Drawing.Point(0, 0)
        Me.Pn38.Name = "Pn38"
        Me.Pn38.Size = New System.Drawing.Size(8, 24)
        Me.Pn38.TabIndex = 0
        '
        'Cmb3
        '
        Me.Cmb3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb3.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.Cmb3.Location = New System.Drawing.Point(130, 1)
        Me.Cmb3.MaxDropDownItems = 12
        Me.Cmb3.Name = "Cmb3"
        Me.Cmb3.Size = New System.Drawing.Size(40, 21)
        Me.Cmb3.TabIndex = 2
        '
        'Cmb2
        '
        Me.Cmb2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb2.DropDownWidth = 136
        Me.Cmb2.Location = New System.Drawing.Point(9, 1)
        Me.Cmb2.MaxDropDownItems = 12
        Me.Cmb2.Name = "Cmb2"
        Me.Cmb2.Size = New System.Drawing.Size(121, 21)
        Me.Cmb2.TabIndex = 1
        '
        'TBr2
        '
        Me.TBr2.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr2.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB19, Me.TBB20, Me.TBB21, Me.TBB22, Me.TBB23, Me.TBB24, Me.TBB25, Me.TBB26, Me.TBB27, Me.TBB28, Me.TBB29, Me.TBB30, Me.TBB31, Me.TBB32, Me.TBB33, Me.TBB34, Me.TBB35, Me.TBB36, Me.TBB79})
        Me.TBr2.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr2.Divider = False
        Me.TBr2.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr2.DropDownArrows = True
        Me.TBr2.ImageList = Me.ImL2
        Me.TBr2.Location = New System.Drawing.Point(172, 1)
        Me.TBr2.Name = "TBr2"
        Me.TBr2.ShowToolTips = True
        Me.TBr2.Size = New System.Drawing.Size(375, 26)
        Me.TBr2.TabIndex = 3
        '
        'TBB19
        '
        Me.TBB19.ImageIndex = 0
        Me.TBB19.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB19.ToolTipText = "Bold"
        '
        'TBB20
        '
        Me.TBB20.ImageIndex = 1
        Me.TBB20.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB20.ToolTipText = "Italic"
        '
        'TBB21
        '
        Me.TBB21.ImageIndex = 2
        Me.TBB21.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB21.ToolTipText = "Underline"
        '
        'TBB22
        '
        Me.TBB22.ImageIndex = 3
        Me.TBB22.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB22.ToolTipText = "Strikeout"
        '
        'TBB23
        '
        Me.TBB23.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB24
        '
        Me.TBB24.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        '
        'TBB25
        '
        Me.TBB25.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB26
        '
        Me.TBB26.ImageIndex = 4
        Me.TBB26.Pushed = True
        Me.TBB26.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB26.ToolTipText = "Lines to left"
        '
        'TBB27
        '
        Me.TBB27.ImageIndex = 5
        Me.TBB27.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB27.ToolTipText = "Centre"
        '
        'TBB28
        '
        Me.TBB28.ImageIndex = 6
        Me.TBB28.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB28.ToolTipText = "Lines to right"
        '
        'TBB29
        '
        Me.TBB29.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB30
        '
        Me.TBB30.ImageIndex = 7
        Me.TBB30.ToolTipText = "Enlarge indention on left"
        '
        'TBB31
        '
        Me.TBB31.ImageIndex = 8
        Me.TBB31.ToolTipText = "Reduce indention on left"
        '
        'TBB32
        '
        Me.TBB32.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB33
        '
        Me.TBB33.ImageIndex = 9
        Me.TBB33.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TBB33.ToolTipText = "Markers"
        '
        'TBB34
        '
        Me.TBB34.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB35
        '
        Me.TBB35.ImageIndex = 10
        Me.TBB35.ToolTipText = "Enlarge indention on right"
        '
        'TBB36
        '
        Me.TBB36.ImageIndex = 11
        Me.TBB36.ToolTipText = "Reduce indention on right"
        '
        'TBB79
        '
        Me.TBB79.ImageIndex = 13
        Me.TBB79.ToolTipText = "Shift on Y"
        '
        'ImL2
        '
        Me.ImL2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL2.ImageStream = CType(resources.GetObject("ImL2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL2.TransparentColor = System.Drawing.Color.Magenta
        '
        'Pn35
        '
        Me.Pn35.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Pn35.Controls.Add(Me.Cmb5)
        Me.Pn35.Controls.Add(Me.Pn36)
        Me.Pn35.Controls.Add(Me.TBr1)
        Me.Pn35.Location = New System.Drawing.Point(0, 0)
        Me.Pn35.Name = "Pn35"
        Me.Pn35.Size = New System.Drawing.Size(363, 24)
        Me.Pn35.TabIndex = 0
        '
        'Cmb5
        '
        Me.Cmb5.DropDownWidth = 116
        Me.Cmb5.Location = New System.Drawing.Point(320, 1)
        Me.Cmb5.MaxDropDownItems = 12
        Me.Cmb5.MaxLength = 3
        Me.Cmb5.Name = "Cmb5"
        Me.Cmb5.Size = New System.Drawing.Size(43, 21)
        Me.Cmb5.TabIndex = 2
        Me.Cmb5.Text = "100"
        '
        'Pn36
        '
        Me.Pn36.BackgroundImage = CType(resources.GetObject("Pn36.BackgroundImage"), System.Drawing.Image)
        Me.Pn36.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Pn36.Location = New System.Drawing.Point(0, 0)
        Me.Pn36.Name = "Pn36"
        Me.Pn36.Size = New System.Drawing.Size(8, 24)
        Me.Pn36.TabIndex = 0
        '
        'TBr1
        '
        Me.TBr1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBr1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBB1, Me.TBB2, Me.TBB3, Me.TBB4, Me.TBB5, Me.TBB6, Me.TBB7, Me.TBB8, Me.TBB9, Me.TBB10, Me.TBB11, Me.TBB12, Me.TBB13, Me.TBB14, Me.TBB15, Me.TBB16, Me.TBB17, Me.TBB18})
        Me.TBr1.ButtonSize = New System.Drawing.Size(22, 22)
        Me.TBr1.Divider = False
        Me.TBr1.Dock = System.Windows.Forms.DockStyle.None
        Me.TBr1.DropDownArrows = True
        Me.TBr1.ImageList = Me.ImL1
        Me.TBr1.Location = New System.Drawing.Point(9, 1)
        Me.TBr1.Name = "TBr1"
        Me.TBr1.ShowToolTips = True
        Me.TBr1.Size = New System.Drawing.Size(308, 26)
        Me.TBr1.TabIndex = 1
        '
        'TBB1
        '
        Me.TBB1.ImageIndex = 0
        Me.TBB1.ToolTipText = "New"
        '
        'TBB2
        '
        Me.TBB2.ImageIndex = 1
        Me.TBB2.ToolTipText = "Open file"
        '
        'TBB3
        '
        Me.TBB3.ImageIndex = 2
        Me.TBB3.ToolTipText = "Save file"
        '
        'TBB4
        '
        Me.TBB4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB5
        '
        Me.TBB5.ImageIndex = 3
        Me.TBB5.ToolTipText = "Print"
        '
        'TBB6
        '
        Me.TBB6.ImageIndex = 4
        Me.TBB6.ToolTipText = "Preview"
        '
        'TBB7
        '
        Me.TBB7.ImageIndex = 5
        Me.TBB7.ToolTipText = "Check-spelling"
        Me.TBB7.Visible = False
        '
        'TBB8
        '
        Me.TBB8.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB9
        '
        Me.TBB9.Enabled = False
        Me.TBB9.ImageIndex = 6
        Me.TBB9.ToolTipText = "Cut"
        '
        'TBB10
        '
        Me.TBB10.Enabled = False
        Me.TBB10.ImageIndex = 7
        Me.TBB10.ToolTipText = "Copy"
        '
        'TBB11
        '
        Me.TBB11.Enabled = False
        Me.TBB11.ImageIndex = 8
        Me.TBB11.ToolTipText = "Paste"
        '
        'TBB12
        '
        Me.TBB12.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB13
        '
        Me.TBB13.Enabled = False
        Me.TBB13.ImageIndex = 9
        Me.TBB13.ToolTipText = "Undo"
        '
        'TBB14
        '
        Me.TBB14.Enabled = False
        Me.TBB14.ImageIndex = 10
        Me.TBB14.ToolTipText = "Redo"
        '
        'TBB15
        '
        Me.TBB15.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBB16
        '
        Me.TBB16.ImageIndex = 11
        Me.TBB16.ToolTipText = "Date and Time"
        '
        'TBB17
        '
        Me.TBB17.ImageIndex = 12
        Me.TBB17.ToolTipText = "Send message"
        Me.TBB17.Visible = False
        '
        'TBB18
        '
        Me.TBB18.ImageIndex = 13
        Me.TBB18.ToolTipText = "Find/ change"
        '
        'MIt95
        '
        Me.MIt95.Index = 4
        Me.MIt95.Text = "Clean &2 Editor"
        '
        'CntMn3
        '
        '
        'MMnu1
        '
        Me.MMnu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt1, Me.MIt2, Me.MIt3, Me.MIt113, Me.MIt31, Me.MIt4, Me.MIt5, Me.MIt6, Me.MIt7})
        '
        'MIt1
        '
        Me.MIt1.Index = 0
        Me.MIt1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt10, Me.MItr9Open, Me.MIt11, Me.MIt12, Me.MIt75, Me.MIt13, Me.MIt8, Me.MIt15, Me.MIt16, Me.MIt17, Me.MIt18, Me.MIt21, Me.MIt22, Me.MIt23, Me.MIt24})
        Me.MIt1.Text = "&File"
        '
        'MIt10
        '
        Me.MIt10.Index = 0
        Me.MIt10.Text = "&New"
        '
        'MItr9Open
        '
        Me.MItr9Open.Index = 1
        Me.MItr9Open.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MItr9Open.Text = "&Open..."
        '
        'MIt11
        '
        Me.MIt11.Index = 2
        Me.MIt11.Text = "-"
        '
        'MIt12
        '
        Me.MIt12.Index = 3
        Me.MIt12.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MIt12.Text = "&Save"
        '
        'MIt75
        '
        Me.MIt75.Index = 4
        Me.MIt75.Text = "-"
        '
        'MIt13
        '
        Me.MIt13.Index = 5
        Me.MIt13.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.MIt13.Text = "Save &archive as..."
        '
        'MIt8
        '
        Me.MIt8.Index = 6
        Me.MIt8.Text = "Save &document as..."
        '
        'MIt15
        '
        Me.MIt15.Index = 7
        Me.MIt15.Text = "-"
        '
        'MIt16
        '
        Me.MIt16.Index = 8
        Me.MIt16.Text = "Pa&ge setup..."
        '
        'MIt17
        '
        Me.MIt17.Index = 9
        Me.MIt17.Text = "Pre&view..."
        '
        'MIt18
        '
        Me.MIt18.Index = 10
        Me.MIt18.Text = "&Print..."
        '
        'MIt21
        '
        Me.MIt21.Index = 11
        Me.MIt21.Text = "-"
        '
        'MIt22
        '
        Me.MIt22.Index = 12
        Me.MIt22.Text = "&Last files"
        '
        'MIt23
        '
        Me.MIt23.Index = 13
        Me.MIt23.Text = "-"
        '
        'MIt24
        '
        Me.MIt24.Index = 14
        Me.MIt24.Text = "E&xit"
        '
        'MIt2
        '
        Me.MIt2.Index = 1
        Me.MIt2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MItr26Undo, Me.MItr27Redo, Me.MIt28, Me.MItr29Cut, Me.MItr30Copy, Me.MItr39Paste, Me.MItr124Del, Me.MIt124, Me.MItr125SelAll, Me.MIt40, Me.MItr41Find, Me.MIt47, Me.MItr48ToLine, Me.MIt78, Me.MIt79})
        Me.MIt2.Text = "&Edit"
        '
        'MItr26Undo
        '
        Me.MItr26Undo.Enabled = False
        Me.MItr26Undo.Index = 0
        Me.MItr26Undo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.MItr26Undo.Text = "&Undo"
        '
        'MItr27Redo
        '
        Me.MItr27Redo.Enabled = False
        Me.MItr27Redo.Index = 1
        Me.MItr27Redo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.MItr27Redo.Text = "&Redo"
        '
        'MIt28
        '
        Me.MIt28.Index = 2
        Me.MIt28.Text = "-"
        '
        'MItr29Cut
        '
        Me.MItr29Cut.Enabled = False
        Me.MItr29Cut.Index = 3
        Me.MItr29Cut.Text = "Cu&t                             CtrlX"
        '
        'MItr30Copy
        '
        Me.MItr30Copy.Enabled = False
        Me.MItr30Copy.Index = 4
        Me.MItr30Copy.Text = "&Copy                           CtrlC"
        '
        'MItr39Paste
        '
        Me.MItr39Paste.Enabled = False
        Me.MItr39Paste.Index = 5
        Me.MItr39Paste.Text = "&Paste                          CtrlV"
        '
        'MItr124Del
        '
        Me.MItr124Del.Enabled = False
        Me.MItr124Del.Index = 6
        Me.MItr124Del.Text = "&Delete                         Del"
        '
        'MIt124
        '
        Me.MIt124.Index = 7
        Me.MIt124.Text = "-"
        '
        'MItr125SelAll
        '
        Me.MItr125SelAll.Enabled = False
        Me.MItr125SelAll.Index = 8
        Me.MItr125SelAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MItr125SelAll.Text = "&Select All"
        '
        'MIt40
        '
        Me.MIt40.Index = 9
        Me.MIt40.Text = "-"
        '
        'MItr41Find
        '
        Me.MItr41Find.Enabled = False
        Me.MItr41Find.Index = 10
        Me.MItr41Find.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MItr41Find.Text = "&Find/ change..."
        '
        'MIt47
        '
        Me.MIt47.Index = 11
        Me.MIt47.Text = "-"
        '
        'MItr48ToLine
        '
        Me.MItr48ToLine.Enabled = False
        Me.MItr48ToLine.Index = 12
        Me.MItr48ToLine.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.MItr48ToLine.Text = "&Go to line..."
        '
        'MIt78
        '
        Me.MIt78.Index = 13
        Me.MIt78.Text = "-"
        '
        'MIt79
        '
        Me.MIt79.Enabled = False
        Me.MIt79.Index = 14
        Me.MIt79.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt96, Me.MIt80, Me.MIt81, Me.MIt120, Me.MIt121})
        Me.MIt79.Text = "&Archive"
        '
        'MIt96
        '
        Me.MIt96.Index = 0
        Me.MIt96.Text = "Move box 2 in &1..."
        '
        'MIt80
        '
        Me.MIt80.Index = 1
        Me.MIt80.Text = "Move document 3 in &2..."
        '
        'MIt81
        '
        Me.MIt81.Index = 2
        Me.MIt81.Text = "-"
        '
        'MIt3
        '
        Me.MIt3.Index = 2
        Me.MIt3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt45, Me.MIt50, Me.MIt114, Me.MIt64, Me.MIt119, Me.MIt116, Me.MIt118, Me.MIt126, Me.MIt44})
        Me.MIt3.Text = "&View"
        '
        'MIt45
        '
        Me.MIt45.Index = 0
        Me.MIt45.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt56, Me.MIt83, Me.MIt84, Me.MIt85, Me.MIt86, Me.MIt87, Me.MIt88, Me.MIt89, Me.MIt90})
        Me.MIt45.Text = "&Archive"
        '
        'MIt83
        '
        Me.MIt83.Index = 1
        Me.MIt83.Text = "-"
        '
        'MIt87
        '
        Me.MIt87.Index = 5
        Me.MIt87.Text = "-"
        '
        'MIt50
        '
        Me.MIt50.Index = 1
        Me.MIt50.Text = "-"
        '
        'MIt114
        '
        Me.MIt114.Index = 2
        Me.MIt114.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt115, Me.MIt112, Me.MIt123, Me.MIt130, Me.MIt131, Me.MIt132, Me.MIt133})
        Me.MIt114.Text = "&Panels of instruments"
        '
        'MIt115
        '
        Me.MIt115.Index = 0
        Me.MIt115.Text = "Standard"
        '
        'MIt112
        '
        Me.MIt112.Index = 1
        Me.MIt112.Text = "Formatting"
        '
        'MIt123
        '
        Me.MIt123.Index = 2
        Me.MIt123.Text = "View"
        '
        'MIt130
        '
        Me.MIt130.Index = 3
        Me.MIt130.Text = "ADD/ Delete record"
        '
        'MIt131
        '
        Me.MIt131.Index = 4
        Me.MIt131.Text = "Panel for 1 Editor"
        '
        'MIt132
        '
        Me.MIt132.Index = 5
        Me.MIt132.Text = "Panel for 2 Editor"
        '
        'MIt133
        '
        Me.MIt133.Index = 6
        Me.MIt133.Text = "Find panel"
        '
        'MIt64
        '
        Me.MIt64.Index = 3
        Me.MIt64.Text = "-"
        '
        'MIt119
        '
        Me.MIt119.Index = 4
        Me.MIt119.Text = "&Block JalroNex..."
        '
        'MIt116
        '
        Me.MIt116.Index = 5
        Me.MIt116.Text = "-"
        '
        'MIt118
        '
        Me.MIt118.Index = 6
        Me.MIt118.Text = "&Full screen"
        '
        'MIt126
        '
        Me.MIt126.Index = 7
        Me.MIt126.Text = "-"
        '
        'MIt44
        '
        Me.MIt44.Checked = True
        Me.MIt44.Index = 8
        Me.MIt44.Text = "&Wrap words"
        '
        'MIt113
        '
        Me.MIt113.Index = 3
        Me.MIt113.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt9, Me.MIt26, Me.MIt27, Me.MIt29, Me.MIt101, Me.MIt77, Me.MIt100, Me.MIt99, Me.MIt97, Me.MIt98, Me.MIt105, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12})
        Me.MIt113.Text = "&Archive"
        '
        'MIt9
        '
        Me.MIt9.Index = 0
        Me.MIt9.Shortcut = System.Windows.Forms.Shortcut.Alt1
        Me.MIt9.Text = "Add &1..."
        '
        'MIt26
        '
        Me.MIt26.Index = 1
        Me.MIt26.Shortcut = System.Windows.Forms.Shortcut.Alt2
        Me.MIt26.Text = "Add &2..."
        '
        'MIt27
        '
        Me.MIt27.Index = 2
        Me.MIt27.Shortcut = System.Windows.Forms.Shortcut.Alt3
        Me.MIt27.Text = "Add &3..."
        '
        'MIt29
        '
        Me.MIt29.Index = 3
        Me.MIt29.Text = "-"
        '
        'MIt101
        '
        Me.MIt101.Index = 4
        Me.MIt101.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt30, Me.MIt39, Me.MIt41})
        Me.MIt101.Text = "&Delete"
        '
        'MIt30
        '
        Me.MIt30.Index = 0
        Me.MIt30.Text = "Delete &1..."
        '
        'MIt39
        '
        Me.MIt39.Index = 1
        Me.MIt39.Text = "Delete &2..."
        '
        'MIt41
        '
        Me.MIt41.Index = 2
        Me.MIt41.Text = "Delete &3..."
        '
        'MIt77
        '
        Me.MIt77.Index = 5
        Me.MIt77.Text = "-"
        '
        'MIt100
        '
        Me.MIt100.Index = 6
        Me.MIt100.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt127, Me.MIt128, Me.MIt129})
        Me.MIt100.Text = "&Rename Lists"
        '
        'MIt127
        '
        Me.MIt127.Index = 0
        Me.MIt127.Text = "List &1..."
        '
        'MIt128
        '
        Me.MIt128.Index = 1
        Me.MIt128.Text = "List &2..."
        '
        'MIt129
        '
        Me.MIt129.Index = 2
        Me.MIt129.Text = "List &3..."
        '
        'MIt99
        '
        Me.MIt99.Index = 7
        Me.MIt99.Text = "-"
        '
        'MIt97
        '
        Me.MIt97.Index = 8
        Me.MIt97.Text = "&Add column in 3..."
        '
        'MIt98
        '
        Me.MIt98.Index = 9
        Me.MIt98.Text = "D&elete column from 3..."
        '
        'MIt105
        '
        Me.MIt105.Index = 10
        Me.MIt105.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt106, Me.MIt107, Me.MIt110, Me.MIt108, Me.MIt109})
        Me.MIt105.Text = "_History transition"
        Me.MIt105.Visible = False
        '
        'MIt110
        '
        Me.MIt110.Index = 2
        Me.MIt110.Text = "-"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 11
        Me.MenuItem10.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.MenuItem10.Text = "Up_doc_in_Archive"
        Me.MenuItem10.Visible = False
        '
        'MIt31
        '
        Me.MIt31.Index = 4
        Me.MIt31.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt32, Me.MIt63, Me.MenuItem4})
        Me.MIt31.Text = "&Insert"
        '
        'MIt32
        '
        Me.MIt32.Index = 0
        Me.MIt32.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MIt32.ShowShortcut = False
        Me.MIt32.Text = "&Date and time     F5"
        '
        'MIt63
        '
        Me.MIt63.Index = 1
        Me.MIt63.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9})
        Me.MenuItem4.Text = "&Names of files in buffer"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Text = "&Names with paths"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "Names &with paths + names of folders"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "&Only names"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "Only names + names of &folders"
        '
        'MIt4
        '
        Me.MIt4.Index = 5
        Me.MIt4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt51, Me.MIt65, Me.MIt70, Me.MIt69, Me.MIt38, Me.MIt36, Me.MIt35, Me.MIt37})
        Me.MIt4.Text = "F&ormat"
        '
        'MIt65
        '
        Me.MIt65.Index = 1
        Me.MIt65.Text = "-"
        '
        'MIt70
        '
        Me.MIt70.Index = 2
        Me.MIt70.Text = "&Strings operations..."
        '
        'MIt69
        '
        Me.MIt69.Index = 3
        Me.MIt69.Text = "-"
        '
        'MIt38
        '
        Me.MIt38.Index = 4
        Me.MIt38.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        Me.MIt38.Text = "&Register"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "&small"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "&BIG"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "Begin &With Bigs"
        '
        'MIt36
        '
        Me.MIt36.Index = 5
        Me.MIt36.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt52, Me.MIt54, Me.MIt53})
        Me.MIt36.Text = "&Paragraph"
        '
        'MIt52
        '
        Me.MIt52.Index = 0
        Me.MIt52.Text = "Lines to &left"
        '
        'MIt54
        '
        Me.MIt54.Index = 1
        Me.MIt54.Text = "&Centre"
        '
        'MIt53
        '
        Me.MIt53.Index = 2
        Me.MIt53.Text = "Lines to &right"
        '
        'MIt35
        '
        Me.MIt35.Index = 6
        Me.MIt35.Text = "&Font..."
        '
        'MIt37
        '
        Me.MIt37.Index = 7
        Me.MIt37.Text = "&Markers"
        '
        'MIt5
        '
        Me.MIt5.Index = 6
        Me.MIt5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt61, Me.MIt20, Me.MIt33, Me.MIt43, Me.MIt49, Me.MIt62, Me.MIt60})
        Me.MIt5.Text = "&Service"
        '
        'MIt61
        '
        Me.MIt61.Index = 0
        Me.MIt61.Text = "Start &Word..."
        '
        'MIt20
        '
        Me.MIt20.Index = 1
        Me.MIt20.Text = "Create &message..."
        '
        'MIt33
        '
        Me.MIt33.Index = 2
        Me.MIt33.Text = "&Symbols..."
        '
        'MIt43
        '
        Me.MIt43.Index = 3
        Me.MIt43.Text = "&Calculator..."
        '
        'MIt49
        '
        Me.MIt49.Index = 4
        Me.MIt49.Text = "Clip&board..."
        '
        'MIt62
        '
        Me.MIt62.Index = 5
        Me.MIt62.Text = "-"
        '
        'MIt60
        '
        Me.MIt60.Index = 6
        Me.MIt60.Text = "&Parameters..."
        '
        'MIt6
        '
        Me.MIt6.Index = 7
        Me.MIt6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt93, Me.MIt92, Me.MIt73, Me.MIt48, Me.MIt95, Me.MIt94, Me.MIt42, Me.MIt142, Me.MIt143})
        Me.MIt6.Text = "&Window"
        '
        'MIt73
        '
        Me.MIt73.Index = 2
        Me.MIt73.Text = "-"
        '
        'MIt48
        '
        Me.MIt48.Index = 3
        Me.MIt48.Text = "Clean &1 Editor"
        '
        'MIt42
        '
        Me.MIt42.Index = 6
        Me.MIt42.Text = "-"
        '
        'MIt7
        '
        Me.MIt7.Index = 8
        Me.MIt7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIt66, Me.MIt19, Me.MIt67, Me.MIt68})
        Me.MIt7.Text = "&Help"
        '
        'MIt66
        '
        Me.MIt66.Index = 0
        Me.MIt66.Text = "&Reference"
        '
        'MIt19
        '
        Me.MIt19.Index = 1
        Me.MIt19.Text = "R&egistration"
        '
        'MIt67
        '
        Me.MIt67.Index = 2
        Me.MIt67.Text = "-"
        '
        'MIt68
        '
        Me.MIt68.Index = 3
        Me.MIt68.Text = "&About program"
        '
        'ImL5
        '
        Me.ImL5.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL5.ImageStream = CType(resources.GetObject("ImL5.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL5.TransparentColor = System.Drawing.Color.Silver
        '
        'ImL6
        '
        Me.ImL6.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImL6.ImageStream = CType(resources.GetObject("ImL6.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImL6.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        '
        'PrDlg1
        '
        '
        'PgSetDlg1
        '
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 12
        Me.MenuItem11.Text = "-"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 13
        Me.MenuItem12.Text = "&Test of Archive..."
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 313)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Pn1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MMnu1
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Archive"
        CType(Me.SBPn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBPn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBPn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBPn4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pn1.ResumeLayout(False)
        Me.Pn3.ResumeLayout(False)
        Me.Pn34.ResumeLayout(False)
        Me.Pn4.ResumeLayout(False)
        Me.Pn6.ResumeLayout(False)
        Me.Pn7.ResumeLayout(False)
        Me.Pn9.ResumeLayout(False)
        Me.Pn10.ResumeLayout(False)
        Me.Pn12.ResumeLayout(False)
        Me.Pn16.ResumeLayout(False)
        Me.Pn18.ResumeLayout(False)
        Me.Pn24.ResumeLayout(False)
        Me.Pn26.ResumeLayout(False)
        Me.Pn27.ResumeLayout(False)
        Me.Pn31.ResumeLayout(False)
        Me.Pn33.ResumeLayout(False)
        Me.Pn32.ResumeLayout(False)
        Me.Pn28.ResumeLayout(False)
        Me.Pn25.ResumeLayout(False)
        Me.Pn21.ResumeLayout(False)
        Me.Pn17.ResumeLayout(False)
        Me.Pn20.ResumeLayout(False)
        Me.Pn19.ResumeLayout(False)
        Me.Pn2.ResumeLayout(False)
        Me.Pn47.ResumeLayout(False)
        Me.Pn45.ResumeLayout(False)
        Me.Pn43.ResumeLayout(False)
        Me.Pn41.ResumeLayout(False)
        Me.Pn39.ResumeLayout(False)
        Me.Pn37.ResumeLayout(False)
        Me.Pn35.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
