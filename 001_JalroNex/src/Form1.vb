' Declares the fields of Form1, the main window: the Windows Forms controls, menus, toolbars,
' status bar, print dialogs and image lists it shows, plus the counters, flags, strings, lists and
' handles that hold its state. No statement runs here, so every field starts at the language
' default of Nothing, 0 or False. The exceptions are the constant csr and bMono, which is worked
' out when each Form1 instance is constructed. WithEvents fields can be named in Handles clauses,
' and assigning one moves those handlers to the new instance.
#Region " Imports "
Imports LVEd1
Imports LVEd3
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports RTBExVB
Imports System.Drawing.Printing
Imports System.Timers
#End Region


Partial Public Class Form1 : Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#Region " Declarations "
    ''' <summary>
    ''' When a WithEvents field is assigned, its Handles-clause handlers come off the old object and
    ''' go onto the new one, so assigning Nothing detaches them. Friend lets any code in the same
    ''' assembly reach the control through the form instance.
    ''' </summary>
    Friend WithEvents MIt95 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt94 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt121 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt93 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt92 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt56 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt50 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt83 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt84 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt85 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' SelectedIndex is -1 while no item is selected, and SelectedItem is then Nothing, so readers
    ''' of this box have to allow for that state.
    ''' </summary>
    Friend WithEvents Cmb3 As System.Windows.Forms.ComboBox
    Friend WithEvents MIt86 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt87 As System.Windows.Forms.MenuItem
    Friend WithEvents Cmb2 As System.Windows.Forms.ComboBox
    Friend WithEvents MIt88 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt89 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt90 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A panel docks its children in the order they sit in its Controls collection, so that order
    ''' decides which docked child claims an edge first.
    ''' </summary>
    Friend WithEvents Pn37 As System.Windows.Forms.Panel
    Friend WithEvents MIt51 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' An old-style ToolBar raises a single ButtonClick event for all its buttons, with the clicked
    ''' button in e.Button. A ToolBarButton has no Click of its own, so handlers tell buttons apart
    ''' by comparing that reference.
    ''' </summary>
    Friend WithEvents TBr2 As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' ImageIndex on a ToolBarButton points into the ImageList set on its ToolBar; an index of -1
    ''' shows no image.
    ''' </summary>
    Friend WithEvents TBB18 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB19 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB20 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB17 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB21 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB22 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB23 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB16 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB24 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB15 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB14 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB13 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB12 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB25 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB26 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB27 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB28 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB29 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB30 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB31 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB32 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBr1 As System.Windows.Forms.ToolBar
    Friend WithEvents TBB33 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn35 As System.Windows.Forms.Panel
    Friend WithEvents TBB34 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB35 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt129 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt128 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB36 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt127 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn39 As System.Windows.Forms.Panel
    Friend WithEvents TBr3 As System.Windows.Forms.ToolBar
    Friend WithEvents MIt126 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB37 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB38 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MItr125SelAll As System.Windows.Forms.MenuItem
    Friend WithEvents TBB39 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB40 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt124 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB41 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MItr124Del As System.Windows.Forms.MenuItem
    Friend WithEvents TBB42 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt119 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt110 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt109 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt108 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB43 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB44 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt107 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt106 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB45 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt105 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn41 As System.Windows.Forms.Panel
    Friend WithEvents MIt45 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt118 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn43 As System.Windows.Forms.Panel
    Friend WithEvents MIt116 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ContextMenu appears only once it is assigned to a control's ContextMenu property or opened
    ''' through Show. Its Popup event fires just before it is drawn, while items can still be
    ''' changed.
    ''' </summary>
    Friend WithEvents CntMn2 As System.Windows.Forms.ContextMenu
    Friend WithEvents Pn45 As System.Windows.Forms.Panel
    Friend WithEvents MIt114 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB46 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB47 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt64 As System.Windows.Forms.MenuItem
    Friend WithEvents TBr4 As System.Windows.Forms.ToolBar
    Friend WithEvents MIt44 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB48 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt41 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB49 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt39 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB50 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt30 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt101 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB51 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt100 As System.Windows.Forms.MenuItem
    Friend WithEvents TBr5 As System.Windows.Forms.ToolBar
    Friend WithEvents MIt99 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB52 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB53 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt98 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt97 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt77 As System.Windows.Forms.MenuItem
    Friend WithEvents TBr6 As System.Windows.Forms.ToolBar
    Friend WithEvents TBB54 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt29 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB55 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB56 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt27 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt26 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB57 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt9 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB58 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt113 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt96 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB59 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBr7 As System.Windows.Forms.ToolBar
    Friend WithEvents MIt81 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB60 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MIt80 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt79 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt78 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB61 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn15 As System.Windows.Forms.Panel
    Friend WithEvents TBB62 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB63 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn14 As System.Windows.Forms.Panel
    Friend WithEvents TBB64 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB65 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB66 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn13 As System.Windows.Forms.Panel
    Friend WithEvents TBB67 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB68 As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Column headers show only while the owning ListView's View is Details. A Width of -1 fits the
    ''' longest item and -2 fits the header text.
    ''' </summary>
    Friend WithEvents ClHd1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TBB69 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ClHd2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TBB70 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ClHd3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TBB71 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn47 As System.Windows.Forms.Panel
    Friend WithEvents Pn5 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Splitter resizes the control docked just before it to the same edge, so its place in the
    ''' docking order, not its name, decides which panel it drags.
    ''' </summary>
    Friend WithEvents Spl1 As System.Windows.Forms.Splitter
    Friend WithEvents Pn8 As System.Windows.Forms.Panel
    Friend WithEvents Cmb4 As System.Windows.Forms.ComboBox
    Friend WithEvents TBr8 As System.Windows.Forms.ToolBar
    Friend WithEvents Spl2 As System.Windows.Forms.Splitter
    Friend WithEvents TBB72 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn11 As System.Windows.Forms.Panel
    Friend WithEvents TBB73 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB74 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Spl3 As System.Windows.Forms.Splitter
    Friend WithEvents LVE1 As LVEd1.LVEd1
    Friend WithEvents MIt112 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt123 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' PerformClick raises Click only while the button can be selected, that is while it is both
    ''' Visible and Enabled.
    ''' </summary>
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents MIt130 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn19 As System.Windows.Forms.Panel
    Friend WithEvents MIt131 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt132 As System.Windows.Forms.MenuItem
    Friend WithEvents Spl5 As System.Windows.Forms.Splitter
    Friend WithEvents MIt133 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt115 As System.Windows.Forms.MenuItem
    Friend WithEvents LVE2 As LVEd1.LVEd1
    Friend WithEvents CntMn3 As System.Windows.Forms.ContextMenu
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents TBB75 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBB76 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn20 As System.Windows.Forms.Panel
    Friend WithEvents TBB77 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn17 As System.Windows.Forms.Panel
    Friend WithEvents Spl4 As System.Windows.Forms.Splitter
    Friend WithEvents Pn22 As System.Windows.Forms.Panel
    Friend WithEvents MIt42 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt48 As System.Windows.Forms.MenuItem
    Friend WithEvents Spl6 As System.Windows.Forms.Splitter
    Friend WithEvents MIt142 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn23 As System.Windows.Forms.Panel
    Friend WithEvents MIt143 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn21 As System.Windows.Forms.Panel
    Friend WithEvents LVE31 As LVEd3.LVEd3
    Friend WithEvents TBB78 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents Pn44 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A MainMenu is shown only after it is assigned to the form's Menu property; until then its
    ''' items raise no events.
    ''' </summary>
    Friend WithEvents MMnu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Pn36 As System.Windows.Forms.Panel
    Friend WithEvents Pn25 As System.Windows.Forms.Panel
    Friend WithEvents Pn38 As System.Windows.Forms.Panel
    Friend WithEvents Pn40 As System.Windows.Forms.Panel
    Friend WithEvents Pn42 As System.Windows.Forms.Panel
    Friend WithEvents Spl7 As System.Windows.Forms.Splitter
    Friend WithEvents Pn46 As System.Windows.Forms.Panel
    Friend WithEvents Pn48 As System.Windows.Forms.Panel
    Friend WithEvents TBB79 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn29 As System.Windows.Forms.Panel
    Friend WithEvents TBB80 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Cmb5 As System.Windows.Forms.ComboBox
    Friend WithEvents Spl8 As System.Windows.Forms.Splitter
    ''' <summary>
    ''' CheckedChanged fires on every change of Checked, including changes made from code. A handler
    ''' that sets Checked itself therefore runs again unless it is guarded.
    ''' </summary>
    Friend WithEvents ChBx1 As System.Windows.Forms.CheckBox
    Friend WithEvents MIt19 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Of the RichTextBoxEx type from the imported RTBExVB namespace, as is RTB2. rt2 further down
    ''' is declared with the plain RichTextBox type instead.
    ''' </summary>
    Friend WithEvents RTB1 As RTBExVB.RichTextBoxEx
    Friend WithEvents Pn30 As System.Windows.Forms.Panel
    Friend WithEvents RTB2 As RTBExVB.RichTextBoxEx
    ''' <summary>
    ''' A PrintDialog edits the PrinterSettings of the PrintDocument set as its Document. ShowDialog
    ''' returns DialogResult.OK only when the user accepts.
    ''' </summary>
    Friend WithEvents PrDlg1 As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' A PrintDocument raises PrintPage once per page. A handler sets e.HasMorePages to True to get
    ''' another call, and the job ends after the first call that leaves it False.
    ''' </summary>
    Friend WithEvents PrDoc1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Pn28 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A PageSetupDialog reads and writes the Margins of the PageSettings it is given; bMono below
    ''' records where those values differ by platform.
    ''' </summary>
    Friend WithEvents PgSetDlg1 As System.Windows.Forms.PageSetupDialog
    ''' <summary>
    ''' All images in one ImageList share its ImageSize and ColorDepth, and an image added at
    ''' another size is scaled to ImageSize.
    ''' </summary>
    Friend WithEvents ImL3 As System.Windows.Forms.ImageList
    Friend WithEvents ImL1 As System.Windows.Forms.ImageList
    Friend WithEvents Pn32 As System.Windows.Forms.Panel
    Friend WithEvents ImL4 As System.Windows.Forms.ImageList
    Friend WithEvents ImL2 As System.Windows.Forms.ImageList
    Friend WithEvents ImL5 As System.Windows.Forms.ImageList
    Friend WithEvents Spl9 As System.Windows.Forms.Splitter
    Friend WithEvents ImL6 As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn33 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn31 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn27 As System.Windows.Forms.Panel
    Friend WithEvents Pn26 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents TBB81 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pn24 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn18 As System.Windows.Forms.Panel
    Friend WithEvents Pn16 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Pn12 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A PrintPreviewDialog renders its Document through the same PrintPage handler. Printing from
    ''' the preview runs that handler again from the first page.
    ''' </summary>
    Friend WithEvents PrPrvDlg1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Pn10 As System.Windows.Forms.Panel
    Friend WithEvents Pn9 As System.Windows.Forms.Panel
    Friend WithEvents Pn7 As System.Windows.Forms.Panel
    Friend WithEvents Pn6 As System.Windows.Forms.Panel
    Friend WithEvents Pn4 As System.Windows.Forms.Panel
    Friend WithEvents Pn34 As System.Windows.Forms.Panel
    Friend WithEvents MItr48ToLine As System.Windows.Forms.MenuItem
    Friend WithEvents MItr41Find As System.Windows.Forms.MenuItem
    Friend WithEvents MItr39Paste As System.Windows.Forms.MenuItem
    Friend WithEvents MItr30Copy As System.Windows.Forms.MenuItem
    Friend WithEvents MIt120 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A StatusBar shows its Panels collection only while ShowPanels is True; otherwise it shows
    ''' its Text.
    ''' </summary>
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Pn1 As System.Windows.Forms.Panel
    Friend WithEvents MItr29Cut As System.Windows.Forms.MenuItem
    Friend WithEvents Pn2 As System.Windows.Forms.Panel
    Friend WithEvents Pn3 As System.Windows.Forms.Panel
    Friend WithEvents MIt1 As System.Windows.Forms.MenuItem
    Friend WithEvents MItr27Redo As System.Windows.Forms.MenuItem
    Friend WithEvents MIt10 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt11 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt12 As System.Windows.Forms.MenuItem
    Friend WithEvents MItr26Undo As System.Windows.Forms.MenuItem
    Friend WithEvents MIt13 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt15 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt16 As System.Windows.Forms.MenuItem
    Friend WithEvents MItr9Open As System.Windows.Forms.MenuItem
    Friend WithEvents MIt17 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt18 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt76 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt20 As System.Windows.Forms.MenuItem
    Friend WithEvents CntMn1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MIt21 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt22 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt75 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt23 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt24 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt2 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt8 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt28 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt40 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt47 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' With AutoSize set to Spring, StatusBarPanels share the width the other panels leave over;
    ''' with Contents, a panel sizes to its text.
    ''' </summary>
    Friend WithEvents SBPn4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MIt3 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt31 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt32 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt33 As System.Windows.Forms.MenuItem
    Friend WithEvents SBPn3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MIt63 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt4 As System.Windows.Forms.MenuItem
    Friend WithEvents SBPn2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MIt70 As System.Windows.Forms.MenuItem
    Friend WithEvents SBPn1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MIt69 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt35 As System.Windows.Forms.MenuItem
    Friend WithEvents Cmb1 As System.Windows.Forms.ComboBox
    Friend WithEvents MIt36 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt68 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt67 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt66 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt52 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt53 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt7 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt54 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt37 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt73 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt65 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt6 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt38 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt43 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt5 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt60 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt62 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt61 As System.Windows.Forms.MenuItem
    Friend WithEvents MIt49 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Nothing until a container is assigned, and while Nothing no components are registered with
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region
    ''' <summary>
    ''' Private, so only Form1's own code reaches this Form3; it stays Nothing until a form is
    ''' assigned.
    ''' </summary>
    Private fm3 As Form3
    ''' <summary>
    ''' Unlike fm3 and fm14, this field is Friend, so other code in the assembly can reach the Form6
    ''' through a Form1 instance.
    ''' </summary>
    Friend fm6 As Form6
    Private fm14 As Form14
    ''' <summary>
    ''' These delegate types match MenuItem's MeasureItem and DrawItem events, which owner-drawn
    ''' items raise. RemoveHandler detaches only a delegate equal to the one attached, which a
    ''' stored delegate provides.
    ''' </summary>
    Private ehOnMeasureItem As System.Windows.Forms.MeasureItemEventHandler
    Private ehOnDrawItem As System.Windows.Forms.DrawItemEventHandler
    ''' <summary>
    ''' Like MItc2 to MItc16 and MItr1 to MItr7, this field is Private and not WithEvents. No
    ''' Handles clause can name it, so its handlers must be attached with AddHandler, and they stay
    ''' attached until RemoveHandler.
    ''' </summary>
    Private MItc1 As System.Windows.Forms.MenuItem
    Private MItc2 As System.Windows.Forms.MenuItem
    Private MItc3 As System.Windows.Forms.MenuItem
    Private MItc4 As System.Windows.Forms.MenuItem
    Private MItc5 As System.Windows.Forms.MenuItem
    Private MItc6 As System.Windows.Forms.MenuItem
    Private MItc7 As System.Windows.Forms.MenuItem
    Private MItc8 As System.Windows.Forms.MenuItem
    Private MItc9 As System.Windows.Forms.MenuItem
    Private MItc10 As System.Windows.Forms.MenuItem
    Private MItc11 As System.Windows.Forms.MenuItem
    Private MItc12 As System.Windows.Forms.MenuItem
    Private MItc13 As System.Windows.Forms.MenuItem
    Private MItc14 As System.Windows.Forms.MenuItem
    Private MItc15 As System.Windows.Forms.MenuItem
    Private MItc16 As System.Windows.Forms.MenuItem
    Private MItr1 As System.Windows.Forms.MenuItem
    Private MItr2 As System.Windows.Forms.MenuItem
    Private MItr3 As System.Windows.Forms.MenuItem
    Private MItr5 As System.Windows.Forms.MenuItem
    Private MItr6 As System.Windows.Forms.MenuItem
    Private MItr7 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ContextMenu that is not WithEvents, so its Popup can only be handled through AddHandler.
    ''' </summary>
    Private CntMnStp As System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' A one-character String built from code point &amp;H7F. As a Const it is fixed at compile
    ''' time and can't be reassigned.
    ''' </summary>
    Private Const csr As String = ChrW(&H7F)
    ''' <summary>
    ''' ArrayList stores every item as Object. The field is Nothing until a list is created, so Add
    ''' or Count before that throws NullReferenceException.
    ''' </summary>
    Dim par As ArrayList
    ''' <summary>
    ''' One As clause after a comma list types both names as ArrayList. Items read back come out as
    ''' Object and need converting to their stored type.
    ''' </summary>
    Dim hist1, hist2 As ArrayList
    ''' <summary>
    ''' All four are Integer under one As clause and start at 0; the same holds for the Integer
    ''' lists declared below.
    ''' </summary>
    Dim hs1, hsd1, hs2, hsd2 As Integer
    Dim bhst1 As Boolean
    ''' <summary>
    ''' Declared as the base RichTextBox, so it can hold any control derived from it but offers only
    ''' RichTextBox members without a cast.
    ''' </summary>
    Dim rt2 As RichTextBox
    Dim o22, o44, o55 As Integer
    Dim ii72, ii74, ii75 As Integer
    Private st7 As String
    Dim sr1, sr2, sr3 As Integer
    Private multdoc As Boolean
    Private mdc1, mdc2 As Boolean
    Private ss2, ss3 As String
    Dim lc As Integer
    Dim sp1 As Integer
    Friend spr As Integer
    ''' <summary>
    ''' All six are Single, which keeps about 7 significant digits. For example, adding 0.1F ten
    ''' times gives about 1.0000001, not 1, so comparisons need a tolerance rather than =.
    ''' </summary>
    Dim kf1, kf2, kf3, kf4, kf8, kf9 As Single
    Dim bkf1, bkf2, bkf3, bkf4 As Boolean
    Dim nLs1, nLt2, nL31 As Integer
    Dim xPan, yPan, xdPan, ydPan As Integer
    ''' <summary>
    ''' The full type name keeps these apart from System.Timers.Timer, which Imports System.Timers
    ''' brings into scope. A Windows Forms Timer raises Tick on the UI thread, so its handlers can
    ''' touch controls directly.
    ''' </summary>
    Dim tmr1, tmr2 As System.Windows.Forms.Timer
    Dim bshir_kol, send1 As Boolean
    Friend bEd2, bEd3 As Boolean
    Dim fCancel1 As Boolean
    Dim brtb As Boolean
    Friend par_dost As String
    Dim b_dost As Boolean
    ''' <summary>
    ''' FontStyle is a flags enum, so styles combine with Or. For example, Bold (1) Or Italic (2)
    ''' gives 3, and a style is tested with (fntstyle And FontStyle.Bold) &lt;&gt; 0.
    ''' </summary>
    Private fntstyle As FontStyle
    ''' <summary>
    ''' Protected, so classes derived from Form1 can read and set it as well.
    ''' </summary>
    Protected clrText As Color
    Dim mnud As System.Windows.Forms.ContextMenu
    Private zapNw As String
    Friend zapnew As String
    Dim panS As Panel
    Dim DragOv As Integer
    Dim lb_pan As ListBox
    Dim bdrg As Boolean
    Dim bpnG As Boolean
    Friend pyt As String
    ''' <summary>
    ''' Color is a structure, so this starts as Color.Empty rather than Nothing, and assigning it
    ''' copies the value.
    ''' </summary>
    Dim stcol As Color
    ''' <summary>
    ''' A Font holds a GDI+ handle and implements IDisposable. Assigning a new Font to this field
    ''' does not dispose the one it held before.
    ''' </summary>
    Dim m_Font As Font
    Dim bMod1, bMod2 As Boolean
    Friend bModif As Boolean
    Dim ndx3 As Integer
    Dim stndx3 As String
    ''' <summary>
    ''' Point is a structure, so this starts at (0, 0). Because it is a field, screenOffset.X can be
    ''' assigned in place, which a Point read through a property does not allow.
    ''' </summary>
    Dim screenOffset As Point
    Private fulln1 As Boolean
    Private ContMenu2 As ContextMenu
    Private savekak As MenuItem
    ''' <summary>
    ''' Six Booleans under one As clause, all False until set.
    ''' </summary>
    Dim bSvDc, stpnup, stpndown, brsz, btbb78, brtb2 As Boolean
    Friend brtbx2 As Boolean
    Dim bpst As Boolean
    ''' <summary>
    ''' One ToolTip can serve many controls, each given its own text through SetToolTip.
    ''' </summary>
    Dim ttip1 As ToolTip
    Dim stcmb5 As String
    Dim bcmb5 As Boolean
    Dim ncmb5r As Integer
    Dim bminfrm As Boolean
    ''' <summary>
    ''' These flags are Friend, so code elsewhere in the assembly can set them through a Form1
    ''' instance; the Private set on the next line is reachable only inside Form1.
    ''' </summary>
    Friend bLV1, bLV2, bLV3, bS12 As Boolean
    Private bLVE1, bLVE2, bLVE3, bLVIt1, bLVIt2, bLVIt3 As Boolean
    Friend bpr2, bpr3, bpr4 As Boolean
    Friend nfr9 As Integer
    Private nef As Integer
    Private nbsf As Integer
    Private nk As Integer
    Private nkf As Integer
    Private bsf, bnssf2, bnssf3, brsf As Boolean
    Friend bnsf, bnssf As Boolean
    ''' <summary>
    ''' The Open dialog's last filter index, kept between calls; 0 until the first open.
    ''' </summary>
    Private l As Integer
    Dim baed As Boolean
    Dim bq55, bsel As Boolean
    Private bfv As Boolean
    Friend bq8, bqadr, bzm8 As Boolean
    ''' <summary>
    ''' Margins keeps Left, Right, Top and Bottom as Integers in hundredths of an inch, so a
    ''' one-inch margin is stored as 100. The field is Nothing until a Margins is assigned.
    ''' </summary>
    Friend mr As Printing.Margins
    ''' <summary>
    ''' Unlike a local variable it keeps its value between calls, starting at 0.
    ''' </summary>
    Private m_nFirstCharOnPage As Integer
    Private iPgNmb As Integer
    Friend nq11 As Integer
    ''' <summary>
    ''' A RegistryKey wraps an open operating-system handle that Close or Dispose releases. The
    ''' field is Nothing until a key is opened into it.
    ''' </summary>
    Private rgk As Microsoft.Win32.RegistryKey
    Private bdts As Boolean
    Private i2tt, k2tt As Integer
    Private nstb, sPs1, sPs2, sPs3 As Integer
    Private bbtt, bbtt1, bbtt2, bbtt3 As Boolean
    ''' <summary>
    ''' A Graphics wraps a GDI+ drawing surface and implements IDisposable. One taken from
    ''' PaintEventArgs is valid only during that paint event.
    ''' </summary>
    Private gtt, gftt As Graphics
    Private btt As Boolean
    Private cntf As Integer
    ''' <summary>
    ''' Byte holds 0 to 255. With VB's default overflow checking, adding 1 to 255 throws
    ''' OverflowException instead of wrapping to 0.
    ''' </summary>
    Private sttc As Byte
    Private scmb2, scmb3 As String
    Friend sLVf As String
    ''' <summary>
    ''' Nothing until assigned; a CultureInfo supplies number, date and text rules for one culture.
    ''' </summary>
    Dim myCI As System.Globalization.CultureInfo
    ''' <summary>
    ''' A RegionInfo exposes IsMetric, which tells whether its region measures in metric units.
    ''' </summary>
    Dim myRI As System.Globalization.RegionInfo
    Private bMet As Boolean
    ''' <summary>
    ''' Running on Mono, whose page setup dialog takes and gives the margins in hundredths of an
    ''' inch on metric settings too, and whose page Bounds lie inside the margins (Windows' are
    ''' the whole page).
    ''' </summary>
    Private bMono As Boolean = Not Type.GetType("Mono.Runtime") Is Nothing
    ''' <summary>
    ''' An Integer array that is Nothing until one is assigned, so reading its Length before that
    ''' throws NullReferenceException.
    ''' </summary>
    Dim ncdl As Integer()
#End Region
End Class
