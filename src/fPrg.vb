' Declares the designer half of a Windows Forms window whose controls are menus, toolbars, four
' list context menus, tree and grid context menus, a log panel, a color dialog, a save timer and
' two background workers. Every control field is Friend WithEvents, so methods of this class can
' bind their events with Handles clauses, and code in the same assembly can reach them. The
' private fields at the end keep the form's own runtime state next to the controls: helper
' objects, string lists, a file path, an OleDb connection and arrays of toolbar and menu items.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Separators only draw a line between items and raise no useful events, so their numbered
    ''' names carry no meaning.
    ''' </summary>
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnObj2_Uncheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnObj3_Uncheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnObj4_Uncheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Together with spLog and the log toolbar, this item forms the log view, whose text goes into
    ''' the RTB rich text box.
    ''' </summary>
    Friend WithEvents mnuLog As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A SplitContainer has two panels, and setting Panel1Collapsed or Panel2Collapsed hides one
    ''' side without destroying its controls.
    ''' </summary>
    Friend WithEvents spLog As System.Windows.Forms.SplitContainer
    Friend WithEvents tbsLOG As System.Windows.Forms.TabControl
    Friend WithEvents tabLOG As System.Windows.Forms.TabPage
    Friend WithEvents RTB As System.Windows.Forms.RichTextBox
    Friend WithEvents tlbLOG As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMonitorClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMonitorClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents pRTB As System.Windows.Forms.Panel
    Friend WithEvents cmnuTrw2New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuNewSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrw2Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlbLSW As System.Windows.Forms.ToolStrip
    Friend WithEvents unchk As System.Windows.Forms.ToolStripButton
    Friend WithEvents chk As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' These three stop buttons pair with the mnuMemStop, mnuSendStop and mnuRecStop menu items, so
    ''' the two sets of entries exist for the same three operations.
    ''' </summary>
    Friend WithEvents btnMemStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUploadStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDownloadStop As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These are four separate context menus with matching numbered names; each is a distinct
    ''' object, so a change to one menu's items does not reach the other three.
    ''' </summary>
    Friend WithEvents cmnuLsw1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuLsw2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuLsw3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuLsw4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuViewCdir1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewCdir2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewCdir3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewCdir4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Controls that share this ImageList pick images by index or key, so reordering the images
    ''' changes the icon every one of those controls shows.
    ''' </summary>
    Friend WithEvents iml16 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A ColorDialog keeps its Color and CustomColors between calls to ShowDialog, and its Color is
    ''' meaningful only when ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents CD As System.Windows.Forms.ColorDialog
    Friend WithEvents pGrd As System.Windows.Forms.Panel
    Friend WithEvents cmnuTrw2Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuTrw2Rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrw2Send As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTRW1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuTrw1Rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrw1Send As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGRD As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuGrdEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGrdSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuGrdRec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGrdSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendNoCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMemSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrw2Reset As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread and must not touch controls, while ProgressChanged and
    ''' RunWorkerCompleted are raised on the thread that called RunWorkerAsync.
    ''' </summary>
    Friend WithEvents BGW As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuMemStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepT As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuRecSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewOnlyProgrammedItems As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Forms Timer raises Tick on the UI thread, so its handler can read controls directly but
    ''' freezes the window while it runs.
    ''' </summary>
    Friend WithEvents tmrSaveData As System.Windows.Forms.Timer
    Friend WithEvents mnuViewFD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spRadio As System.Windows.Forms.SplitContainer
    Friend WithEvents flp As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnCloseFD As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' This is a second worker, separate from BGW; each instance throws if RunWorkerAsync is called
    ''' while it is still busy.
    ''' </summary>
    Friend WithEvents BGWConnect As System.ComponentModel.BackgroundWorker

    Private myComm As cComm2
    Private myEvents As cEvents
    Private myLogs As cLogs
    ''' <summary>
    ''' This list starts as Nothing, so it has to be created with New before any Add or indexing.
    ''' </summary>
    Private vIT As List(Of String)
    Private sNotConnected As String
    Private sNodeTagToCopy As String
    Public myPrgFile As String
    ''' <summary>
    ''' While open, this OleDbConnection holds a database resource that lasts until Close or Dispose
    ''' is called on it.
    ''' </summary>
    Private myCN As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until they are assigned or sized with ReDim, so
    ''' indexing them first raises a NullReferenceException.
    ''' </summary>
    Private aMNU() As System.Windows.Forms.ToolStripMenuItem
    Private aBTN() As System.Windows.Forms.ToolStripDropDownButton
    Private aCMD() As System.Windows.Forms.ToolStripMenuItem
    Private aCMNU() As System.Windows.Forms.ToolStripMenuItem
End Class
