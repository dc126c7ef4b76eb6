' Lays out and fills twelve labels, lblF01 to lblF12, along the bottom of fMain.pnlRight.
' FunctionDisplayFlag switches the row on or off. Display spaces and sizes the labels from the
' panel's current width. FunctionValueDisplay sets their text for the given CEnum.ControlKey mode,
' choosing short, middle or long wording from the width Display set. Both public methods do
' nothing while the flag is False or fMain.Init is True, and Display must run first so the tested
' width is current.
Imports Npgsql

Public Class ClassFunctionDisplay
	''' <summary>
	''' Starts True, so the row shows by default. Display and FunctionValueDisplay both read it and
	''' return early when it is False.
	''' </summary>
	Private _Visible As Boolean = True           'F表示 Flag
	Public Property FunctionDisplayFlag As Boolean
		Get
			Return _Visible
		End Get
		Set(value As Boolean)
			_Visible = value
			If _Visible = False Then
				Hide()
			Else
				Display()
			End If
		End Set
	End Property
	Private fMain As FrmMain
	Public WriteOnly Property fromRefarence As FrmMain
		Set
			fMain = Value
		End Set
	End Property
	Public Sub New(f As FrmMain)
		fromRefarence = f
	End Sub
	''' <summary>
	''' FX表示 Hide
	''' </summary>
	Private Sub Hide()
		' Clears only Visible, so positions, widths and texts stay as they were for the next
		' Display.
		With fMain
			.lblF01.Visible = False
			.lblF02.Visible = False
			.lblF03.Visible = False
			.lblF04.Visible = False
			.lblF05.Visible = False
			.lblF06.Visible = False
			.lblF07.Visible = False
			.lblF08.Visible = False
			.lblF09.Visible = False
			.lblF10.Visible = False
			.lblF11.Visible = False
			.lblF12.Visible = False
		End With
	End Sub
	''' <summary>
	''' F機能表示
	''' </summary>
	Public Sub Display()
		If _Visible = False Then Exit Sub
		If fMain.Init = True Then Exit Sub
		Dim Height As Integer = fMain.lblF01.Height
		Dim Width As Integer = fMain.lblF01.Width
		Dim MyWidth As Integer = fMain.pnlRight.Width - fMain.VScrollBar.Width - fMain.pnlRight.Margin.Left - fMain.pnlRight.Margin.Right
		Dim MyHeight As Integer = fMain.pnlRight.Height
		Dim MyPointX As Integer = 0
		' Every label sits 2 px above the panel's bottom, using lblF01's current height for all
		' twelve.
		Dim MyPointY As Integer = MyHeight - Height - 2
		' The usable width is split into 87 equal units: one leading unit, then twelve labels of 6
		' units each on a 7-unit step. For MyWidth 900, MyInter = Int(10.34) = 10, LabelWidth = 60
		' and Margin = 30, so lblF01 sits at x 25 and lblF12 at 795, ending at 855.
		Dim MyInter As Integer = CInt(Int(MyWidth / 87.0))
		Dim LabelWidth As Integer = 6 * MyInter
		' Margin is the pixels left over after 87 whole units, and half of it shifts the row right
		' to centre it.
		Dim Margin As Integer = MyWidth - MyInter * 87

		If Margin < 0 Then Margin = 0
		' Caps the width once MyInter exceeds 30. Positions still step by 7 * MyInter, so wider
		' panels only widen the gaps.
		If LabelWidth > 180 Then LabelWidth = 180

		' Labels are hidden while they are moved and resized, and are shown again only after all
		' twelve are placed.
		Hide()
		With fMain
			' CInt rounds half to even, so a Margin of 31 adds 16 and a Margin of 29 adds 14.
			MyPointX = MyInter + CInt(Margin / 2.0)
			.lblF01.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF02.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF03.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF04.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF05.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF06.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF07.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF08.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF09.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF10.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF11.Location = New Point(MyPointX, MyPointY)
			MyPointX += 7 * MyInter
			.lblF12.Location = New Point(MyPointX, MyPointY)

			.lblF01.Width = LabelWidth
			.lblF02.Width = LabelWidth
			.lblF03.Width = LabelWidth
			.lblF04.Width = LabelWidth
			.lblF05.Width = LabelWidth
			.lblF06.Width = LabelWidth
			.lblF07.Width = LabelWidth
			.lblF08.Width = LabelWidth
			.lblF09.Width = LabelWidth
			.lblF10.Width = LabelWidth
			.lblF11.Width = LabelWidth
			.lblF12.Width = LabelWidth

			.lblF01.Visible = True
			.lblF02.Visible = True
			.lblF03.Visible = True
			.lblF04.Visible = True
			.lblF05.Visible = True
			.lblF06.Visible = True
			.lblF07.Visible = True
			.lblF08.Visible = True
			.lblF09.Visible = True
			.lblF10.Visible = True
			.lblF11.Visible = True
			.lblF12.Visible = True
		End With
	End Sub

	''' <summary>
	''' F機能表示値セット
	''' </summary>
	Public Sub FunctionValueDisplay(Mode As Integer)
		If _Visible = False Then Exit Sub
		If fMain.Init = True Then Exit Sub

		' Reads the width Display last set, so the text follows the layout. LabelWidth under 70
		' (MyInter 11 or less) gets abbreviated text, over 100 (MyInter 17 or more) gets the long
		' wording, and 70 to 100 gets the middle branch.
		Dim Width As Integer = fMain.lblF01.Width

		If Width < 70 Then
			' A Mode that matches none of the four cases leaves every label's text unchanged, and
			' an empty string leaves that label blank.
			Select Case Mode
				Case CEnum.ControlKey.None
					With fMain
						.lblF01.Text = "ﾍﾙﾌﾟ"
						.lblF02.Text = "改名"
						.lblF03.Text = "画大"
						.lblF04.Text = "画中"
						.lblF05.Text = "画小"

						.lblF06.Text = "Style"
						.lblF07.Text = "Sg/Mt"
						.lblF08.Text = "比較"
						.lblF09.Text = "Sd Cr"
						.lblF10.Text = "Sd Al"
						.lblF11.Text = ""
						.lblF12.Text = "Lﾍﾟｲﾝ"
					End With
				Case CEnum.ControlKey.Shift
					With fMain
						.lblF01.Text = "名前A"
						.lblF02.Text = "高さA"
						.lblF03.Text = "幅A"
						.lblF04.Text = "ｻｲｽﾞA"
						.lblF05.Text = "作成A"
						.lblF06.Text = "更新A"
						.lblF07.Text = "指定A"
						.lblF08.Text = "ﾘｾｯﾄ"
						.lblF09.Text = "連番"
						.lblF10.Text = "再Scan"
						.lblF11.Text = ""
						.lblF12.Text = "Func"
					End With
				Case CEnum.ControlKey.Ctrl
					With fMain
						.lblF01.Text = "名前D"
						.lblF02.Text = "高さD"
						.lblF03.Text = "幅D"
						.lblF04.Text = "ｻｲｽﾞD"
						.lblF05.Text = "作成D"
						.lblF06.Text = "更新D"
						.lblF07.Text = "指定D"
						.lblF08.Text = "検索"
						.lblF09.Text = ""
						.lblF10.Text = ""
						.lblF11.Text = "ﾘｾｯﾄ"
						.lblF12.Text = "ﾒﾆｭｰ"
					End With
				Case CEnum.ControlKey.Alt
					With fMain
						.lblF01.Text = ""
						.lblF02.Text = ""
						.lblF03.Text = ""
						.lblF04.Text = "終了"
						.lblF05.Text = "Fld作"
						.lblF06.Text = "連番化"
						.lblF07.Text = ""
						.lblF08.Text = "Fld変"
						.lblF09.Text = "Fld削"
						.lblF10.Text = ""
						.lblF11.Text = ""
						.lblF12.Text = ""
					End With
			End Select
		ElseIf Width > 100 Then
			Select Case Mode
				Case CEnum.ControlKey.None
					With fMain
						.lblF01.Text = "ヘルプ"
						.lblF02.Text = "改名"
						.lblF03.Text = "画像大"
						.lblF04.Text = "画像中"
						.lblF05.Text = "画像小"
						.lblF06.Text = "スタイル"
						.lblF07.Text = "Single/Multi"
						.lblF08.Text = "画像比較"
						.lblF09.Text = "ｽﾗｲﾄﾞ ﾌｫﾙﾀﾞ"
						.lblF10.Text = "ｽﾗｲﾄﾞ 全て"
						.lblF11.Text = ""
						.lblF12.Text = "左ﾍﾟｲﾝOnOff"
					End With
				Case CEnum.ControlKey.Shift
					With fMain
						.lblF01.Text = "名前昇順"
						.lblF02.Text = "高さ昇順"
						.lblF03.Text = "幅　昇順"
						.lblF04.Text = "ｻｲｽﾞ昇順"
						.lblF05.Text = "作成日昇順"
						.lblF06.Text = "更新日昇順"
						.lblF07.Text = "指定昇順"
						.lblF08.Text = "表示順ﾘｾｯﾄ"
						.lblF09.Text = "ﾌｧｲﾙ名連番"
						.lblF10.Text = "再スキャン"
						.lblF11.Text = ""
						.lblF12.Text = "ﾌｧﾝｸｼｮﾝOnOff"
					End With
				Case CEnum.ControlKey.Ctrl
					With fMain
						.lblF01.Text = "名前降順"
						.lblF02.Text = "高さ降順"
						.lblF03.Text = "幅　降順"
						.lblF04.Text = "ｻｲｽﾞ降順"
						.lblF05.Text = "作成日降順"
						.lblF06.Text = "更新日降順"
						.lblF07.Text = "指定降順"
						.lblF08.Text = "画像検索"
						.lblF09.Text = ""
						.lblF10.Text = ""
						.lblF11.Text = "表示ﾘｾｯﾄ"
						.lblF12.Text = "ﾒﾆｭｰOnOff"
					End With
				Case CEnum.ControlKey.Alt
					With fMain
						.lblF01.Text = ""
						.lblF02.Text = ""
						.lblF03.Text = ""
						.lblF04.Text = "終了"
						.lblF05.Text = "ﾌｫﾙﾀﾞ作成"
						.lblF06.Text = "連番化"
						.lblF07.Text = ""
						.lblF08.Text = "ﾌｫﾙﾀﾞ名変"
						.lblF09.Text = "ﾌｫﾙﾀﾞ削除"
						.lblF10.Text = ""
						.lblF11.Text = ""
						.lblF12.Text = ""
					End With
			End Select
		Else
			Select Case Mode
				Case CEnum.ControlKey.None
					With fMain
						.lblF01.Text = "ヘルプﾟ"
						.lblF02.Text = "改名"
						.lblF03.Text = "画像大"
						.lblF04.Text = "画像中"
						.lblF05.Text = "画像小"
						.lblF06.Text = "スタイル"
						.lblF07.Text = "Single/Multi"
						.lblF08.Text = "画像比較"
						.lblF09.Text = "ｽﾗｲﾄﾞ ﾌｫﾙﾀﾞ"
						.lblF10.Text = "ｽﾗｲﾄﾞ 全て"
						.lblF11.Text = ""
						.lblF12.Text = "左ﾍﾟｲﾝOnOff"
					End With
				Case CEnum.ControlKey.Shift
					With fMain
						.lblF01.Text = "名前昇順"
						.lblF02.Text = "高さ昇順"
						.lblF03.Text = "幅　昇順"
						.lblF04.Text = "ｻｲｽﾞ昇順"
						.lblF05.Text = "作成日昇順"
						.lblF06.Text = "更新日昇順"
						.lblF07.Text = "指定昇順"
						.lblF08.Text = "表示順ﾘｾｯﾄ"
						.lblF09.Text = "ﾌｧｲﾙ名連番"
						.lblF10.Text = "再スキャン"
						.lblF11.Text = ""
						.lblF12.Text = "ﾌｧﾝｸｼｮﾝOnOff"
					End With
				Case CEnum.ControlKey.Ctrl
					With fMain
						.lblF01.Text = "名前降順"
						.lblF02.Text = "高さ降順"
						.lblF03.Text = "幅　降順"
						.lblF04.Text = "ｻｲｽﾞ降順"
						.lblF05.Text = "作成日降順"
						.lblF06.Text = "更新日降順"
						.lblF07.Text = "指定降順"
						.lblF08.Text = "画像検索"
						.lblF09.Text = ""
						.lblF10.Text = ""
						.lblF11.Text = "表示ﾘｾｯﾄ"
						.lblF12.Text = "ﾒﾆｭｰOnOff"
					End With
				Case CEnum.ControlKey.Alt
					With fMain
						.lblF01.Text = ""
						.lblF02.Text = ""
						.lblF03.Text = ""
						.lblF04.Text = "終了"
						.lblF05.Text = "ﾌｫﾙﾀﾞ作成"
						.lblF06.Text = "ﾌｧｲﾙ名連番化"
						.lblF07.Text = ""
						.lblF08.Text = "ﾌｫﾙﾀﾞ名変"
						.lblF09.Text = "ﾌｫﾙﾀﾞ削除"
						.lblF10.Text = ""
						.lblF11.Text = ""
						.lblF12.Text = ""
					End With
			End Select
		End If

	End Sub

End Class
