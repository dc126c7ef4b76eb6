Imports System.Net
Imports System.Text

''' <summary>
''' Handles the main form's server tasks. It pulls notices into NewsList and hands them to
''' fMain.cDB, opens server pages through fMain.cCommon.ShellOpen, and checks or moves the license
''' by posting form values with WebClient. Every member reaches through fMain, so the constructor
''' must supply it before any other call.
''' </summary>
Public Class ClassWeb

    'Declare variables

    Private fMain As FrmMain
    ''' <summary>
    ''' GetNews rebuilds this list from the server reply and GetData replaces it from the database,
    ''' so callers see whichever of the two ran last.
    ''' </summary>
    Public NewsList As List(Of News_Record)

    '構造体の宣言
    Public Structure News_Record
        Public ID As Integer
        Public NotifyDate As DateTime
        Public URL As String
        Public Message As String
        Public Viewed As Boolean
    End Structure

    '参照設定メソッド
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal Value As FrmMain)
            fMain = Value
        End Set
    End Property

    '十理クラス
    Public Sub New(ByVal f As FrmMain)
        '参照設定
        fromRefarence = f
        '初期化
        NewsList = New List(Of News_Record)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''
    'ニュース取得処理
    ''''''''''''''''''''''''''''''''''''''''''''
    Public Sub GetNews()

        'ライセンスが有効の時のみ
        If fMain.cLicense.UserInfo.Error_count = "0" Then
            ' The number returned by GetLastNotify is posted as the "hn" form field, and the
            ' server's reply decides which notices come back.
            Dim HoldNo As Integer = fMain.cDB.GetLastNotify
            '送信先サーバ
            Dim uriString As String = fMain.NewsServer & "cgi/get_notify.php"
            '宣言
            Dim r As New News_Record

            'パラメータ設定
            Dim wc As New WebClient()
            Dim ps As New Specialized.NameValueCollection
            ps.Add("hn", HoldNo.ToString())

            'データ受信
            Dim received As Boolean
            Dim resBytes As Byte() = Nothing
            Try
                ' UploadValues posts ps as a form and returns the raw reply body. Any network or
                ' HTTP error goes to the Catch, which shows a message and leaves received False,
                ' so parsing is skipped but NotifySave and the icon update below still run.
                resBytes = wc.UploadValues(uriString, ps)
                wc.Dispose()
                received = True
            Catch ex As Exception
                wc.Dispose()
                received = False
                fMain.MessageDisplay("お知らせを取得できませんでした。", True)
            End Try

            If received = True Then

                '受信データ解析
                Dim NewsStrings() As String = Split(Encoding.UTF8.GetString(resBytes), "<br>")

                'ニュースリスト初期化
                NewsList = New List(Of News_Record)
                ' A reply of two records, each with four pipe-separated fields and a trailing
                ' "<br>", splits into three strings with the last one empty. The loop adds two
                ' records and then stops on the empty piece.
                For Each NewsString In NewsStrings
                    'テキストの終端処理
                    If NewsString = Nothing Or NewsString = "" Then
                        ' The loop stops at the first empty piece, so any records after a doubled
                        ' "<br>" are never read.
                        Exit For
                    End If

                    Dim DataArray() As String = Split(NewsString, "|")

                    ' This is the server's no-data sentinel: the loop ends with NewsList empty,
                    ' and the save and icon steps below still run.
                    If DataArray(0) = "Data Not Found" Then
                        Exit For
                    End If

                    If DataArray(0) = "データベースの接続に失敗" Then
                        fMain.MessageDisplay("お知らせを取得できませんでした。", True)
                        ' Leaving the whole Sub here skips NotifySave and the icon flag, while
                        ' NewsList keeps any records already parsed before this line.
                        Exit Sub
                    End If

                    '変数格納
                    r.ID = DataArray(0)
                    ' Fields are taken as ID, date, message, URL at indexes 0, 1, 2, 3. The
                    ' conversions are implicit, so a non-numeric ID or an unparsable date throws
                    ' out of GetNews, and a line with fewer than four fields throws an index
                    ' error.
                    r.NotifyDate = DataArray(1)
                    r.URL = DataArray(3)
                    r.Message = DataArray(2)
                    ' r is a structure, so Add stores a copy of it, and reusing r on the next pass
                    ' leaves earlier entries unchanged.
                    r.Viewed = False

                    'リスト格納
                    NewsList.Add(r)
                Next

            End If

            'DB登録
            If fMain.cDB.NotifySave() > 0 Then
                ' The icon is shown only when NotifySave returns a value above zero; zero or a
                ' negative value hides it.
                fMain.NotifyIconDisplay = True
            Else
                fMain.NotifyIconDisplay = False
            End If

        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'ニュース表示
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub ReadNews(ByVal NewsID As Integer)

        'パラメータ生成
        Dim Param As String = fMain.NewsServer & "cgi/read_news.php?no=" & NewsID

        'IE起動/URL表示
        fMain.cCommon.ShellOpen(Param)

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'TBLカウント
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetCount() As Long
        Return fMain.cDB.GetNotifyCount
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'データ取得
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub GetData()
        ' This replaces the list object itself, so any items GetNews downloaded earlier are
        ' dropped.
        NewsList = fMain.cDB.GetNotifyData
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'ID指定による削除
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DeleteByID(ByVal ID As Integer) As Boolean
        Return fMain.cDB.DeleteNotifyByID(ID)
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'お申し込み表示
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Goto_PurchasePage()

        'ライセンス認証済み？
        If fMain.cLicense.UserInfo.UserNo.Length = 6 Then
            ' A six-character UserNo counts as an issued license here. Otherwise the order page
            ' opens with the user number, license code and token in its query string.
            MessageBox.Show("既にライセンスをお持ちの方は、再度申し込めません。" & vbCrLf & vbCrLf &
                            "上位エディションの購入は、 license@vendor-office.example まで" & vbCrLf &
                            "お申し込みください。", "ライセンスの入手",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            'パラメータ生成
            Dim Param As String = fMain.NewsServer & "order/order_entry.php"
            Param = Param & "?uid=" & fMain.cLicense.UserInfo.UserNo
            Param = Param & "&lic=" & fMain.cLicense.UserInfo.LicenseCD
            Param = Param & "&tok=" & fMain.cLicense.UserInfo.Token

            'IE起動/PAGE表示
            fMain.cCommon.ShellOpen(Param)

        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'ライセンス認証(サーバ)
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function LicenseAuthByServer(ByVal AuthServer As String, ByRef Mess As String) As Boolean

        'Declare variables

        Dim uriString As String = AuthServer & "cgi/get_license.php"

        'パラメータ設定
        Dim wc As New WebClient()
        Dim ps As New Specialized.NameValueCollection
        ' Only the stored token is posted; the reply then decides the edition and the user number.
        ps.Add("token", fMain.cLicense.UserInfo.Token)


        'データ受信
        Dim resBytes As Byte() = Nothing
        Try
            resBytes = wc.UploadValues(uriString, ps)
            wc.Dispose()
        Catch ex As Exception
            ' On a failed request the method returns False and gives the reason through the ByRef
            ' Mess.
            Mess = "サーバでライセンス認証を受ける事が出来ませんでした。"
            Return False
        End Try

        Dim Data As String = Nothing

        'UTF-8に変換
        Try
            Data = Encoding.UTF8.GetString(resBytes)
        Catch ex As Exception
            Mess = "ライセンス認証で通信異常が発生しました。"
            Return False
        End Try

        ' InStr matches the markers anywhere in the reply. They are tested in order: trial, then
        ' ended contract, then "XX|XXXXXX", which returns False with Mess left as the caller
        ' passed it. Any other reply is read as "code|user number".
        If InStr(Data, "tr|000000") > 0 Then
            fMain.cLicense.UserInfo.LicenseCD = "1"
            Mess = "Trial Editionで認証されました。"
            Return True
        ElseIf InStr(Data, "tr|------") > 0 Then
            fMain.cLicense.UserInfo.LicenseCD = "1"
            If fMain.cLicense.UserInfo.UserNo.Length = 6 Then
                ' The stored number is replaced with one from MakeUserNumber only when it is six
                ' characters long.
                fMain.cLicense.UserInfo.UserNo = fMain.cLicense.MakeUserNumber
            End If
            Mess = "契約が終了していますので、Trial Editionとして起動しました。"
            Return True
        ElseIf InStr(Data, "XX|XXXXXX") > 0 Then
            Return False
        Else

            'Declare variables
            Dim DataArray() As String = Split(Data, "|")

            'Declare variables
            Dim CurrentLicense As String = fMain.cLicense.UserInfo.LicenseCD
            ' NewLicense stays Nothing when the code matches none of the five cases. CInt then
            ' yields 0, no edition case matches, yet Save still runs and a message is built
            ' whenever the stored code differs.
            Dim NewLicense As String = Nothing

            'ユーザナンバー設定
            fMain.cLicense.UserInfo.UserNo = DataArray(1)

            'ライセンス種類設定
            Select Case DataArray(0)
                ' The two-letter codes map to license digits in order: tr 1, st 2, po 3, ex 4, su
                ' 5.
                Case "tr"
                    NewLicense = "1"
                Case "st"
                    NewLicense = "2"
                Case "po"
                    NewLicense = "3"
                Case "ex"
                    NewLicense = "4"
                Case "su"
                    NewLicense = "5"
            End Select

            '契約更新？
            If CurrentLicense <> NewLicense Then

                'ライセンス種類に基づく名称とライセンスボリュームの設定
                Select Case CInt(NewLicense)
                    ' Example: the reply "po|..." with a stored code of "2" gives NewLicense "3".
                    ' Because the codes differ, this selects Professional Edition with volume
                    ' 500000000 and stores LicenseCD "3".
                    Case 1
                        fMain.EditionName = "Trial Edition"
                        fMain.LicenseVolume = 20000
                        fMain.cLicense.UserInfo.LicenseCD = "1"
                    Case 2
                        fMain.EditionName = "Standard Edition"
                        fMain.LicenseVolume = 100000000
                        fMain.cLicense.UserInfo.LicenseCD = "2"
                    Case 3
                        fMain.EditionName = "Professional Edition"
                        fMain.LicenseVolume = 500000000
                        fMain.cLicense.UserInfo.LicenseCD = "3"
                    Case 4
                        fMain.EditionName = "Extreme Edition"
                        fMain.LicenseVolume = 1000000000
                        fMain.cLicense.UserInfo.LicenseCD = "4"
                    Case 5
                        fMain.EditionName = "Super Edition"
                        fMain.LicenseVolume = 2100000000
                    Case 6
                        fMain.EditionName = "UnLimited Edition"
                        fMain.LicenseVolume = 9220000000000000000 '92兆京
                        fMain.cLicense.UserInfo.LicenseCD = "5"
                End Select

                '設定保存
                fMain.cLicense.Save()

                '最終エラーカウントが5日の場合
                If fMain.cLicense.UserInfo.Error_count <> "5" Then
                    ' An Error_count of "5" selects the restored-connection text; any other value
                    ' selects the purchase text naming the new edition.
                    Mess = "新しいライセンスの、ご購入有難うございます。" & vbCrLf &
                    "ただいまから、新しいエディションで、ご利用いただけます。" & vbCrLf & vbCrLf &
                    "新しいエディションは、" & fMain.EditionName & " です。"
                Else
                    Mess = "認証サーバとの通信が復活しました。" & vbCrLf &
                    "ただいまから、元のエディションで、ご利用いただけます。"
                End If

            End If
            ' True is returned whether or not the edition changed, and Mess is set only when it
            ' did.
            Return True
        End If
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'ライセンス移行
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetMoveLicense(ByVal NewToken As String) As Boolean

        '送信先サーバ
        Dim uriString As String = fMain.NewsServer & "cgi/get_move_license.php"

        'パラメータ設定
        Dim wc As New WebClient()
        Dim ps As New Specialized.NameValueCollection
        ' The current user number and token are posted along with the new token the license is to
        ' move to.
        ps.Add("uid", fMain.cLicense.UserInfo.UserNo)
        ps.Add("ctk", fMain.cLicense.UserInfo.Token)
        ps.Add("ntk", NewToken)

        'データ受信
        Dim resBytes As Byte() = Nothing
        Try
            resBytes = wc.UploadValues(uriString, ps)
            wc.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ライセンス移行",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ' Select Case compares the whole reply exactly. Any other text, even with trailing
        ' whitespace, falls to Case Else and returns False without a message.
        Dim Data As String = Encoding.UTF8.GetString(resBytes)

        '認証サーバの回答
        Select Case Data
            Case "Invalid Parameter"
                MessageBox.Show("パラメータ異常です。", "ライセンス移行",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Case "Move Not Auth"
                MessageBox.Show("ライセンス移行が許可されていません。", "ライセンス移行",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Case "Soly my problem"
                MessageBox.Show("サーバ側処理でエラーが発生しました。", "ライセンス移行",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Case "Move OK"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Opens the help pages. When NewsServer equals the local host root, a query-string page is
    ''' used; otherwise the setsumeisho path under the server is opened.
    ''' </summary>
    Public Sub Help()

        'パラメータ生成
        Dim Param As String

        If fMain.NewsServer = "http://localhost/" Then
            Param = fMain.NewsServer & "wordpress/?page_id=67"
        Else
            Param = fMain.NewsServer & "setsumeisho/"
        End If
        fMain.cCommon.ShellOpen(Param)

    End Sub

End Class
