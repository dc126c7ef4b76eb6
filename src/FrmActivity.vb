''' <summary>
''' Shows stored activity records as a paged list, a fixed number of rows per page, read through
''' fMain.cDB. Load asks the database for the page count, and each navigation button then moves
''' CurrentPage, enables or disables the buttons, and calls GetPageData followed by DisplayPage.
''' GetPageData refills ValueList, and DisplayPage turns it into list rows. On page one, the first
''' row is a live entry built from counters on fMain.Act and fMain.cImageCompare, so that page
''' fetches one fewer stored record. The FrmMain passed to the constructor must be set before Load,
''' because every handler reads fMain.
''' </summary>
Public Class FrmActivity

	''' <summary>
	''' The live row on page one counts toward this limit.
	''' </summary>
	Private Const LineByPage As Integer = 42			'ページ当たりの行数。
	Private fMain As FrmMain							'親ビューへのアクセス用。

	Public WriteOnly Property fromRefarence As FrmMain
		Set(ByVal value As FrmMain)
			fMain = value
		End Set
	End Property

	Private TotalPage As Integer
	Private CurrentPage As Integer							'表示対象のページ
	Private ValueList As List(Of FrmMain.ActivityRec)

	Public Sub New(f As FrmMain)
		'この呼び出しはデザイナーで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加します。
		fromRefarence = f

		ValueList = New List(Of FrmMain.ActivityRec)()
	End Sub

	Private Sub FrmActivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' 総ページを計算する
		TotalPage = fMain.cDB.GetActivityPage(LineByPage)

		' With zero pages, Load returns before CurrentPage is set, so the list stays empty and the
		' buttons and page label keep their designer state.
		If TotalPage = 0 Then
			Return
		ElseIf TotalPage = 1 Then
			btnFrist.Enabled = False
			btnPrev.Enabled = False
			btnNext.Enabled = False
			btnLast.Enabled = False
		Else
			btnNext.Enabled = True
			btnLast.Enabled = True
			btnFrist.Enabled = False
			btnPrev.Enabled = False
		End If

		CurrentPage = 1
		GetPageData(CurrentPage)
		DisplayPage()
		lblPage.Text = "1/" + TotalPage.ToString()
	End Sub

	Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
		Me.Close()
	End Sub

	Private Sub btnFrist_Click(sender As Object, e As EventArgs) Handles btnFrist.Click
		CurrentPage = 1
		btnNext.Enabled = True
		btnLast.Enabled = True
		btnPrev.Enabled = False
		btnFrist.Enabled = False
		GetPageData(CurrentPage)
		DisplayPage()
	End Sub

	''' <summary>
	''' There is no lower-bound check here; going below page 1 is prevented only by disabling this
	''' button once page 1 is reached.
	''' </summary>
	Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
		CurrentPage -= 1
		btnNext.Enabled = True
		btnLast.Enabled = True

		If CurrentPage = 1 Then
			btnFrist.Enabled = False
			btnPrev.Enabled = False
		End If

		GetPageData(CurrentPage)
		DisplayPage()
	End Sub

	''' <summary>
	''' There is no upper-bound check here; going past TotalPage is prevented only by disabling this
	''' button once the last page is reached.
	''' </summary>
	Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
		CurrentPage += 1
		btnFrist.Enabled = True
		btnPrev.Enabled = True

		If CurrentPage = TotalPage Then
			btnNext.Enabled = False
			btnLast.Enabled = False
		End If

		GetPageData(CurrentPage)
		DisplayPage()
	End Sub

	Private Sub btnLast_Click(sender As Object, e As EventArgs) Handles btnLast.Click
		CurrentPage = TotalPage
		btnFrist.Enabled = True
		btnPrev.Enabled = True
		btnNext.Enabled = False
		btnLast.Enabled = False
		GetPageData(CurrentPage)
		DisplayPage()
	End Sub
	''' <summary>
	''' Page 1 asks for 41 records, leaving room for the live row that DisplayPage inserts. Every
	''' other page asks for all 42.
	''' </summary>
	Private Sub GetPageData(Page As Integer)
		Dim lnCount As Integer
		If Page = 1 Then
			lnCount = LineByPage - 1
		Else
			lnCount = LineByPage
		End If

		fMain.cDB.GetActivityPageData(ValueList, Page, lnCount)
	End Sub

	Private Sub DisplayPage()
		Dim f As Single

		Dim sized As String = ""
		lvData.Items.Clear()

		If CurrentPage = 1 Then
			With fMain.Act
				If Me Is Nothing Then
					Return
				End If

				' The unit is chosen by size. For example, 5,000,000 bytes gives 4882.8 KB, which
				' is not below 1024, then 4.77 MB, which is, so the text is "4.77MB".
				If .PeekMemory / 1024 < 1024 Then
					f = .PeekMemory / 1024
					sized = f.ToString("#,0.00KB")
				ElseIf .PeekMemory / 1024 / 1024 < 1024 Then
					f = .PeekMemory / 1024 / 1024
					sized = f.ToString("#,0.00MB")
				Else
					f = .PeekMemory / 1024 / 1024 / 1024
					sized = f.ToString("#,0.00GB")
				End If

				Dim hitRate As Single = 0
				Dim sHitRate As String
				If fMain.cImageCompare.CacheAccessCount > 0 Then
					' The hit rate is a percentage. For example, 30 hits in 120 accesses gives
					' 25.0. With no accesses, the column is left blank instead of dividing by
					' zero.
					hitRate = CSng(fMain.cImageCompare.CacheHitCount * 100 / fMain.cImageCompare.CacheAccessCount)
					sHitRate = hitRate.ToString("0.0")
				Else
					sHitRate = ""
				End If

				' The live row has blank finish and elapsed columns. Its fifth column shows files
				' gained since the start, computed as TotalFiles minus TotalVolumeAtSatrt.
				Dim lvRunning As ListViewItem = New ListViewItem()
				lvRunning.Text = .StartTime.ToString("yyyy/MM/dd HH:mm")
				lvRunning.SubItems.Add("")		'FinishTime
				lvRunning.SubItems.Add("")		'ElapsTime
				lvRunning.SubItems.Add(fMain.TotalFiles.ToString("#,##0"))
				lvRunning.SubItems.Add((fMain.TotalFiles - fMain.TotalVolumeAtSatrt).ToString("#,##0"))
				lvRunning.SubItems.Add(sized)
				lvRunning.SubItems.Add(sHitRate)
				lvRunning.SubItems.Add(fMain.cImageCompare.NearImageDic.Count.ToString("#,##0"))
				lvRunning.SubItems.Add(fMain.Act.ImageCompareCount.ToString("#,##0"))
				lvRunning.SubItems.Add(fMain.Act.QuickCompareCount.ToString("#,##0"))

				lvData.Items.Add(lvRunning)

			End With
		End If

		For Each actrec As FrmMain.ActivityRec In ValueList
			If actrec.PeekMemory / 1024 < 1024 Then
				f = actrec.PeekMemory / 1024
				sized = f.ToString("#,0.00KB")
			ElseIf actrec.PeekMemory / 1024 / 1024 < 1024 Then
				f = actrec.PeekMemory / 1024 / 1024
				sized = f.ToString("#,0.00MB")
			Else
				f = actrec.PeekMemory / 1024 / 1024 / 1024
				sized = f.ToString("#,0.00GB")
			End If

			Dim span As New TimeSpan()
			span = actrec.FinishTime - actrec.StartTime
			' Whole hours and minutes, e.g. 01:23:45 becomes 01:23, and a span of 1 day 2 hours 3
			' minutes becomes 26:03.
			Dim elaps As String = Int(span.TotalHours).ToString("00") & ":" & span.Minutes.ToString("00")

			Dim sHitRate As String
			' A zero rate is shown blank, the same way the live row shows blank when there were no
			' cache accesses.
			If actrec.HitRate > 0 Then
				sHitRate = actrec.HitRate.ToString("0.0")
			Else
				sHitRate = ""
			End If

			Dim lvItem As ListViewItem = New ListViewItem()
			lvItem.Text = actrec.StartTime.ToString("yyyy/MM/dd HH:mm")
			lvItem.SubItems.Add(actrec.FinishTime.ToString("yyyy/MM/dd HH:mm"))
			lvItem.SubItems.Add(elaps)
			lvItem.SubItems.Add(actrec.TotalVolume.ToString("#,##0"))
			lvItem.SubItems.Add(actrec.AddDeleteCount.ToString("#,##0"))
			lvItem.SubItems.Add(sized)
			lvItem.SubItems.Add(sHitRate)
			lvItem.SubItems.Add(actrec.CacheVolume.ToString("#,##0"))
			lvItem.SubItems.Add(actrec.ImageCompareCount.ToString("#,##0"))
			lvItem.SubItems.Add(actrec.QuickCompareCount.ToString("#,##0"))

			lvData.Items.Add(lvItem)
		Next

		' This label is refreshed on every page change, and the button handlers rely on it.
		lblPage.Text = CurrentPage.ToString() + "/" + TotalPage.ToString()

	End Sub
End Class
