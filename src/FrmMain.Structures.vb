' Holds two form-level controls for the main form and two value structures: one records a run's
' timing, memory, volume and hit counts, the other the four edges of the right panel.
Imports System.Security.Permissions
Imports System.Threading
Imports Npgsql
Imports Microsoft.VisualBasic
Imports AForge
Imports AForge.Imaging
Imports AForge.Imaging.Filters
Imports System.Drawing


Partial Public Class FrmMain
	Inherits System.Windows.Forms.Form

#Region "宣言・インスタンス"




	Public WithEvents pnlRight As System.Windows.Forms.Panel	 'ListView・TreeView 表示パネル

	Public WithEvents ContMenuStrip As System.Windows.Forms.ContextMenuStrip

#End Region

#Region "構造体"
	'履歴状況
	Public Structure ActivityRec
		''' <summary>
		''' Dim inside a Structure makes each field Public, so any caller can read or set it
		''' directly.
		''' </summary>
		Dim StartTime As Date					'開始時刻
		Dim FinishTime As Date					'完了時刻
		''' <summary>
		''' In milliseconds, an Integer tops out near 24.8 days.
		''' </summary>
		Dim OperationTime As Integer			'処置時間（ミリ秒）
		Dim PeekMemory As Long					'ピークメモリ
		Dim TotalVolume As Long 				'全体のファイルボリューム
		Dim AddDeleteCount As Integer 			'追加・更新された件数
		Dim CacheVolume As Long 				'キャッシュボリューム 
		Dim HitRate As Single					'ヒット率
		Dim ImageCompareCount As Integer		'画像での比較によるヒット数
		Dim QuickCompareCount As Integer		'CTPCompareBuffによるヒット数
	End Structure

	'右パネルの位置
	Public Structure RightPanelLocation
		''' <summary>
		''' Being a Structure, assignment copies it, so editing a copy leaves the original
		''' unchanged.
		''' </summary>
		Dim Top As Integer								 '上
		Dim Bottom As Integer							 '下
		Dim Left As Integer								 '左
		Dim Right As Integer							 '右
	End Structure

#End Region


End Class
