<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Config
    Inherits System.Windows.Forms.Form

    Private oWrite As System.IO.StreamWriter
    Private oRead As System.IO.StreamReader
    Private RDP As System.IO.StreamReader
    Private sSystemRoot As String
    Private ret As Long
    Private MainDrive As String
    Private pathLen As Integer
    Private exeName As String
    Private selectedEnt As Integer = -1
    Private _assembly As System.Reflection.Assembly
    Private currentWriting As Boolean = False
    Private loadingBoo As Boolean = True
    Private sortColumn As Object = -1
    Private sortOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.Ascending
    Public readOnce As Boolean = False
    ' True until fIOFillEnt has read the settings file, so that nothing rewrites the file before
    ' it is loaded (Mono raises Shown, and with it Config_Resize, inside Config.Show).
    Private skipWrite As Boolean = True
    Public runningThread As Boolean = False
    Private clickedCount As Integer = 0
    Private checkIndex As Object = -1
    Private selectedPower As List(Of String)
    Private Const MAXLEN_PHYSADDR As Integer = 6
    Private StrThread() As String = {"0", "0", "0", "0", "0", "0", "0", "0", "0"}
    Private startScanIP() As String
    Private endScan() As String
    Public scanResults As New List(Of String())
    Private breakScanLoops As Boolean = False
    Private scanSubnet As String
    Private scanIndex As Integer
    Private scanInProgress As Boolean = False
    Private scanIgnoreNames As Boolean = False
    Private scanNetBIOSPrio As Object = False
    Private AllIPs As New List(Of String)
    Private clsThreads As List(Of System.Threading.Thread)
    Private topMostConfig As Boolean = False
    Private scanResultIndex As Integer = 0
    Private m_LANComps As List(Of String)
    Public AddEntries As AddEntries = New AddEntries()
    Private safeMultiChecking As Boolean = False

    Private Declare Function GetIpNetTable Lib "Iphlpapi" (ByVal pIpNetTable As IntPtr, ByRef pdwSize As Integer, ByVal bOrder As Boolean) As Integer
    Private Declare Function SendARP Lib "Iphlpapi" (ByVal DestIP As Integer, ByVal SrcIP As Integer, ByVal pMacAddr() As Byte, ByRef PhyAddrLen As Integer) As Integer
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsListView1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents WoLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RDPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtMask As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMAC As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRDP As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents txtNetBios As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HowToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PauseTimerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LANToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFromARPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFromWorkgroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HibernateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SleepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShutdownToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAsTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanRangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RDPOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NUD_Tray As Ping.Config.MyUpDown
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlwaysOnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideLowerPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoFitColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FitWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunOnStartupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigOnOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CH8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtWPort As System.Windows.Forms.MaskedTextBox
End Class
