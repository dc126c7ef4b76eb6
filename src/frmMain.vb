' Declares the state of the main window: named constants for byte units and window dimensions,
' references to the helper objects the form works through, counters, flags and lock objects, and
' the designer-created menu items, timers and panel. Every field belongs to the form instance, so
' all members of the partial class read and write the same values. The Windows Forms timers raise
' their events on the UI thread, but the one System.Threading timer does not, which matters to any
' code that touches controls from its callback.
Imports System.IO
Imports System.IO.Directory
Imports System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.Devices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Const MyName As String = "ZALVERO"
    Const FormWidth As Integer = 1160
    Const FormHeight As Integer = 740

    Dim FormSize As Size
    Dim FormPosition As Point

    ''' <summary>
    ''' Despite its name the value is -1, so it cannot act as an ordinary upper bound: a test like x
    ''' &lt;= MAX fails for every non-negative x.
    ''' </summary>
    Const MAX As Integer = - 1

    Public Const KB As Integer = 1024
    ''' <summary>
    ''' KB is Integer, so 1024 * KB is computed in Integer arithmetic (1,048,576) and only then
    ''' widened to UInt64. GB and TB multiply by values that are already UInt64, giving
    ''' 1,073,741,824 and 1,099,511,627,776, which are beyond the Integer range.
    ''' </summary>
    Public Const MB As UInt64 = 1024 * KB
    Public Const GB As UInt64 = 1024 * MB
    Public Const TB As UInt64 = 1024 * GB

    Private Const Pich As Integer = 120

    ''' <summary>
    ''' Both version numbers are Single, so comparisons against them are floating-point; whole
    ''' numbers such as 12 and 1 are stored exactly.
    ''' </summary>
    Private Const NeedDatabaseVersion As Single = 12
    Private Const NeedZALVEROLogcalVersion As Single = 1

    Public LicenseKind As Integer

    ''' <summary>
    ''' Long rather than Integer, so a file count above about 2.1 billion does not overflow.
    ''' </summary>
    Public TotalFiles As Long
    Public TotalFolders As Integer
    Private ReadBufferUsedCount As Integer
    Private WriteBufferUsedCount As Integer
    Private UseMemoryVolume As Long
    Private MomoryLimit As Long

    ''' <summary>
    ''' Unsigned, so it cannot hold a negative amount; under Visual Basic's default checked
    ''' arithmetic, subtracting a larger value from it throws an OverflowException.
    ''' </summary>
    Private _Freememory As UInt64

    Public EditionName As String

    Public SortOrderKind As String

    ''' <summary>
    ''' Declared without bounds, so each array is Nothing until assigned; reading Length or using
    ''' For Each before then throws a NullReferenceException.
    ''' </summary>
    Public Ext() As String
    Public Extentions() As String

    Public bFont As Font
    Public lFont As Font

    Public cTView As ClassTreeView
    Public cCommon As ClassCommon
    Public cSetting As ClassSetting
    Public cFSysWatch As ClassFilesystemWatcher
    Public cDirectoryIO As ClassDirectoryIO
    Public cThbnail As ClassThumbnail
    Public cDB As ClassDataBase
    Public cCompSet  As ClassCompareSetting
    Public cCConfig  As ClassCompareConfig
    Public cLicense As ClassLicense
    Public cRNConfig As ClassRenameConfig
    Public cSSConfig As ClassSlidShowConfig
    Public cSysConfig As ClassSystemConfig
    Public cMoveFolder As ClassMoveFolder
    Public cGolbalContant As ClassGlobalConstant
    Public cFunDisp As ClassFunctionDisplay
    Public cDiscover As ClassDiscover
    Public cFMExc As ClassFileMoveExclusion
    Public cSort As ClassSort
    Public cFileOpe As ClassFileOperation
    Public cImageCompare As ClassImageCompare
    Public cWebClient As ClassWebClient
    Public cBackCleaner As ClassBackgroudCleaner
    Public fCompareCacheSav As frmSaveCompareCache
    Public cSlidshow As ClassSlidshow
    Public cWeb As ClassWeb
    Public cNewLicense As ClassNewLicense

    Public WorkDir As String

    Public FourceEndFlag As Boolean

    ''' <summary>
    ''' Callbacks of a System.Threading.Timer run on thread-pool threads, so any control access from
    ''' them has to be marshalled to the UI thread, for example with Invoke.
    ''' </summary>
    Dim DisplayTimer As System.Threading.Timer

    Dim targetOld As TreeNode
    Dim FSWatcher As System.IO.FileSystemWatcher

    Public FSWatcerEnableFlag As Boolean

    Public MultiMonitor() As Screen

    Public Init As Boolean

    Public ControlKey As Integer

    Public LicenseVolume As Long

    Public PanelLocation As RightPanelLocation

    Dim _FixWindowSize As Boolean

    Private picMask As PictureBox
    Private OverLapImg As Image

    Public DatabaseMaintenanceAtEnd As Boolean

    ''' <summary>
    ''' ReadOnly fields can be set only in their declaration or in a constructor and then stay
    ''' fixed, so every SyncLock on one of them uses the same object for the life of the form.
    ''' </summary>
    Private ReadOnly Obj01 As Object
    Private ReadOnly Obj02 As Object
    Private ReadOnly TotalFoldersLock As Object
    Private ReadOnly Obj04 As Object
    Private ReadOnly SoundLock As Object
    Private ReadOnly TotalFilesLock As Object

    Private _menuEnableChange As Boolean

    Dim Dlt As Integer

    Dim OldTime As String

    Public MonitorResolution As String

    Dim OldMonitorResolution As String

    Public ThumbnailSize As Integer

    Public DateFormat() As String

    Public DiscoverAfterDisposal As Integer

    Dim FileVolumeByStart As Long

    Dim PerCnts() As PerformanceCounter

    Public Act As ActivityRec

    Public CMD_Args() As String

    Public NewsServer As String
    Public LicenseServer() As String

    Public ImageSearch_isRun As Boolean
    Public ImageCompare_isRun As Boolean
    Public ImageQuickSearch_isRun As Boolean

    Public TotalVolumeAtSatrt As Long

    Private _EndFlag As Boolean

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these fields through Handles clauses; assigning a new object
    ''' to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents TimerTViewMouseOver As System.Windows.Forms.Timer
    Friend WithEvents TimerMouse As System.Windows.Forms.Timer
    Friend WithEvents menuSettingDragImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuMakeFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeleteFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contxtCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contxtPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents contxtDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents contxtRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents contxtProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuRenameFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents mneuSettingStyle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuStyleSimple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuStyleClassic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuStyleExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuEdit_property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuEditReScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerDrop As System.Windows.Forms.Timer
    Friend WithEvents TimerFSWatcher As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuEditFileNameSeq As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like the other Windows Forms timers here, it raises Tick on the UI thread and only while the
    ''' message loop is running.
    ''' </summary>
    Friend WithEvents WebClientTimer As System.Windows.Forms.Timer
    Friend WithEvents stsNotify As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menustripDeleteFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuDisplay_Propaty As System.Windows.Forms.ToolStripMenuItem

End Class
