' Holds the main window's position, size, display options and PostgreSQL connection settings, and
' stores them as a flat XML file at cCommon.ExecPath plus SetteingFile. The constructor fills
' defaults (a 1024x750 window centred on the primary screen, localhost, port 5432, Explorer
' style), so a tag missing from the file keeps its default after Load. Load and Save both reach
' the file path through the FrmMain reference given to New, so they depend on it being set. Every
' property setter raises the flag exposed by NeedSave, but the constructor and Load write the
' backing fields directly and leave it alone. Save rebuilds the whole document from the current
' fields and overwrites the file, storing the password only in the form produced by
' ClassMakePasswordEnc.
Imports System.Text
Imports System.IO

Public Class ClassSetting
    ''' <summary>
    ''' The name is appended directly to cCommon.ExecPath in both Load and Save, so ExecPath has to
    ''' end with a path separator for the file to land inside that folder.
    ''' </summary>
    Public Const SetteingFile As String = "ZALVERO_Setting.xml"

    Dim _FrmMainLocationX As Int32                                              'フォーム位置X
    Dim _FrmMainLocationY As Int32                                              'フォーム位置Y
    Dim _FrmMainSizeX As Int32                                                  'フォームサイズX
    Dim _FrmMainSizeY As Int32                                                  'フォームサイズY
    Dim _DatabaseServerName As String                                           'Dbのホスト名
    Dim _DatabaseListenPort As Int32                                            'PostgresのListenポート
    Dim _PostgresPassword As String                                             'Dbのパスワード
    Dim _KeepAliveTime As Int32                                                 'Keepsaliveタイム
    Dim _MenuDisplay As Boolean                                                 'メニューの表示してるか
    Dim _FunctionDisplay As Boolean                                             'ファンクション画面を表示してるか
    Dim _SplitSpace As Int32                                                    'スプリットの位置
    ''' <summary>
    ''' No default is set in New, so this stays 0 unless the file has a PicBoxSize tag.
    ''' </summary>
    Dim _PicBoxSize As Int32                                                    '表示をどのように表示してるかを保存
    ''' <summary>
    ''' Holds an emPStyle value as a plain integer, so it is written to the file as "1", "2" or "3"
    ''' rather than as the enum name.
    ''' </summary>
    Dim _Style As Int32                                                         'フォームスタイル(1:Explorer 2:シンプル 3:クラシック)
    Dim _BeforePath As String
    Dim _DragingImage As Boolean                                                'Dragingイメージ
    ''' <summary>
    ''' Needed by Load and Save for ExecPath and DisplayScreen; both fail with a null reference if
    ''' it was never assigned.
    ''' </summary>
    Dim fMain As FrmMain                                                        '参照用
    ''' <summary>
    ''' Raised by every property setter and read through NeedSave; Save leaves it as it is.
    ''' </summary>
    Dim _Save As Boolean                                                        '変えた場合にTrue(これで保存するか決める)

    ''' <summary>
    ''' Only sets the reference; unlike the other setters it does not raise _Save.
    ''' </summary>
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property

    Public Property FrmMainLocationX() As Int32
        Get
            Return _FrmMainLocationX
        End Get
        Set(ByVal Value As Int32)
            _FrmMainLocationX = Value
            ' Raised even when the new value equals the old one, so any assignment through a
            ' property counts as a change.
            _Save = True
        End Set
    End Property

    Public Property FrmMainLocationY() As Int32
        Get
            Return _FrmMainLocationY
        End Get
        Set(ByVal value As Int32)
            _FrmMainLocationY = value
            _Save = True
        End Set
    End Property

    Public Property FrmMainSizeX() As Int32
        Get
            Return _FrmMainSizeX
        End Get
        Set(ByVal value As Int32)
            _FrmMainSizeX = value
            _Save = True
        End Set
    End Property

    Public Property FrmMainSizeY() As Int32
        Get
            Return _FrmMainSizeY
        End Get
        Set(ByVal value As Int32)
            _FrmMainSizeY = value
            _Save = True
        End Set
    End Property

    Public Property DatabaseServerName() As String
        Get
            Return _DatabaseServerName
        End Get
        Set(ByVal value As String)
            _DatabaseServerName = value
            _Save = True
        End Set
    End Property

    Public Property DatabaseListenPort() As Int32
        Get
            Return _DatabaseListenPort
        End Get
        Set(ByVal value As Int32)
            _DatabaseListenPort = value
            _Save = True
        End Set
    End Property

    Public Property PostgresPassword() As String
        Get
            Return _PostgresPassword
        End Get
        Set(ByVal value As String)
            _PostgresPassword = value
            _Save = True
        End Set
    End Property

    Public Property KeepAliveTime() As Int32
        Get
            Return _KeepAliveTime
        End Get
        Set(ByVal value As Int32)
            _KeepAliveTime = value
            _Save = True
        End Set
    End Property

    Public Property MenuDisplay() As Boolean
        Get
            Return _MenuDisplay
        End Get
        Set(ByVal value As Boolean)
            _MenuDisplay = value
            _Save = True
        End Set
    End Property

    Public Property FunctionDisplay() As Boolean
        Get
            Return _FunctionDisplay
        End Get
        Set(ByVal value As Boolean)
            _FunctionDisplay = value
            _Save = True
        End Set
    End Property

    Public Property SplitSpace() As Int32
        Get
            Return _SplitSpace
        End Get
        Set(ByVal value As Int32)
            _SplitSpace = value
            _Save = True
        End Set
    End Property

    Public Property PicBoxSize() As Int32
        Get
            Return _PicBoxSize
        End Get
        Set(ByVal value As Int32)
            _PicBoxSize = value
            _Save = True
        End Set
    End Property

    Public Property Style() As Int32
        Get
            Return _Style
        End Get
        Set(ByVal value As Int32)
            _Style = value
            _Save = True
        End Set
    End Property

    Public Property DragImage() As Boolean
        Get
            Return _DragingImage
        End Get
        Set(ByVal value As Boolean)
            _DragingImage = value
            _Save = True
        End Set
    End Property

    Public Property BeforPath() As String
        Get
            Return _BeforePath
        End Get
        Set(ByVal value As String)
            _BeforePath = value
            _Save = True
        End Set
    End Property

    ''' <summary>
    ''' Set only by the property setters, never by New or Load, so values read from the file do not
    ''' count as changes.
    ''' </summary>
    Public ReadOnly Property NeedSave() As Boolean
        Get
            Return _Save
        End Get
    End Property

    ''' <summary>
    ''' Fills the fields directly instead of going through the properties so that _Save stays False;
    ''' a value missing from the file during Load keeps the default set here.
    ''' </summary>
    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
        _DragingImage = True

        'フォーム初期化
        _FrmMainSizeX = 1024                                        'フォームサイズX(1024x750)
        _FrmMainSizeY = 750                                         'フォームサイズY
        ' The "/" operator yields a Double that is converted back to Int32. For a 1920x1080 screen
        ' this gives (1920-1024)/2 = 448 and (1080-750)/2 = 165. On a screen narrower than 1024
        ' the result is negative, which Load would later clamp, but New does not.
        _FrmMainLocationX = ((Screen.PrimaryScreen.Bounds.Width - _FrmMainSizeX) / 2) 'フォーム位置X
        _FrmMainLocationY = ((Screen.PrimaryScreen.Bounds.Height - _FrmMainSizeY) / 2) 'フォーム位置Y
        _DatabaseServerName = "localhost"                           'Dbのホスト名 
        _DatabaseListenPort = 5432
        ' The text "NULL" is also the value Load keeps without decoding when the file stores it
        ' literally.
        _PostgresPassword = "NULL"                                  'Dbのパスワード
        _KeepAliveTime = 0                                          'Keepsaliveタイム
        _MenuDisplay = True                                         'メニューの表示してるか
        _FunctionDisplay = True                                     'ファンクション画面を表示してるか
        _SplitSpace = 170                                           'スプリットの位置
        _Style = emPStyle.Explorer
        _BeforePath = ""

        'イメージを表示する場合にドラッグできるか
        _DragingImage = True
        _Save = False
    End Sub


    'ロード
    'XMLより設定値を読み込む
    Public Function Load() As Boolean
        ' Returns False only when the root element has another name; parse, conversion and file
        ' errors are not caught and reach the caller as exceptions.
        Dim FileName As String                                              '設定保存するファイル名
        Dim xmlDoc As System.Xml.XmlDocument
        Dim elmRoot As System.Xml.XmlElement
        Dim elmList As System.Xml.XmlNodeList

        ' This must build the same path as Save, or the settings written there would not be found
        ' here.
        FileName = fMain.cCommon.ExecPath & SetteingFile

        '設定ファイルがなければ環境設定作成せよ
        If System.IO.File.Exists(FileName) = False Then
            ' Both dialogs are modal and run in order, database creation first, each placed at the
            ' top-left corner of the screen reported by fMain.DisplayScreen.
            Using frm As FrmDatabaseCreate = New FrmDatabaseCreate(fMain)
                Dim dispData As Screen = fMain.DisplayScreen
                frm.Location = dispData.Bounds.Location
                frm.ShowDialog()
            End Using


            Using frm As FrmEviroment = New FrmEviroment(fMain)
                frm.InitialFlag = True
                Dim dispData As Screen = fMain.DisplayScreen
                frm.Location = dispData.Bounds.Location
                frm.ShowDialog()
            End Using
        End If

        'ファイルをXmlDocumentで読み込む
        xmlDoc = New System.Xml.XmlDocument()
        ' The file is read whether or not the dialogs above produced it, so it must exist by now;
        ' otherwise XmlDocument.Load throws FileNotFoundException.
        xmlDoc.Load(FileName)

        'ルート要素を取得
        elmRoot = xmlDoc.DocumentElement

        'ルート要素の名前をチェック（一応）
        If elmRoot.Name <> "ZALVERO_Setting" Then
            ' Nothing has been read at this point, so every field still holds its constructor
            ' default.
            Return False
        End If


        'タグ名からエレメントを取得
        elmList = elmRoot.GetElementsByTagName("FormLocationX")
        ' Tags are looked up by name anywhere under the root, so their order in the file does not
        ' matter. If a tag appears twice, the last one wins because each pass of the loop
        ' overwrites the field.
        For Each elm As System.Xml.XmlElement In elmList
            ' The text is converted to Int32 implicitly; a non-numeric value throws
            ' InvalidCastException. Apart from BeforePath, each tag must have a text child, or
            ' FirstChild is Nothing.
            _FrmMainLocationX = elm.FirstChild.Value
        Next
        ' Only the position is clamped, and only from below: a stored -8 becomes 0, while a large
        ' value or a value off a secondary screen is kept.
        If _FrmMainLocationX < 0 Then
            _FrmMainLocationX = 0
        End If

        elmList = elmRoot.GetElementsByTagName("FormLocationY")
        For Each elm As System.Xml.XmlElement In elmList
            _FrmMainLocationY = elm.FirstChild.Value
        Next
        If _FrmMainLocationY < 0 Then
            _FrmMainLocationY = 0
        End If


        elmList = elmRoot.GetElementsByTagName("FormSizeX")
        For Each elm As System.Xml.XmlElement In elmList
            ' Sizes are taken as stored, with no minimum or maximum check.
            _FrmMainSizeX = elm.FirstChild.Value
        Next

        elmList = elmRoot.GetElementsByTagName("FormSizeY")
        For Each elm As System.Xml.XmlElement In elmList
            _FrmMainSizeY = elm.FirstChild.Value
        Next

        'メニュー表示するか
        elmList = elmRoot.GetElementsByTagName("MenuDisplay")
        For Each elm As System.Xml.XmlElement In elmList
            ' Save writes Boolean.ToString, that is "True" or "False", and the implicit conversion
            ' here turns that text back into a Boolean.
            _MenuDisplay = elm.FirstChild.Value
        Next

        'ファンクション画面を表示するか
        elmList = elmRoot.GetElementsByTagName("FunctionDisplay")
        For Each elm As System.Xml.XmlElement In elmList
            _FunctionDisplay = elm.FirstChild.Value
        Next

        'スプリットの位置
        elmList = elmRoot.GetElementsByTagName("SplitSpace")
        For Each elm As System.Xml.XmlElement In elmList
            _SplitSpace = elm.FirstChild.Value
        Next

        '表示サイズ
        elmList = elmRoot.GetElementsByTagName("PicBoxSize")
        For Each elm As System.Xml.XmlElement In elmList
            _PicBoxSize = elm.FirstChild.Value
        Next

        'Dislpayスタイル
        elmList = elmRoot.GetElementsByTagName("DisplayStyle")
        For Each elm As System.Xml.XmlElement In elmList
            ' Any integer is accepted; nothing checks that it is one of the emPStyle values 1 to
            ' 3.
            _Style = elm.FirstChild.Value
        Next

        'BeforPath
        elmList = elmRoot.GetElementsByTagName("BeforePath")
        ' Save writes an empty text node when the path is "". That reloads as an element with no
        ' child, so the empty case has to be checked here. If the tag is missing entirely, as in a
        ' file from an older version, elmList(0) is Nothing and the path is empty too.
        If elmList(0) Is Nothing OrElse elmList(0).FirstChild Is Nothing Then
            _BeforePath = ""
        Else
            For Each elm As System.Xml.XmlElement In elmList
                _BeforePath = elm.FirstChild.Value
            Next
        End If

        'Dbサーバー名
        elmList = elmRoot.GetElementsByTagName("DatabaseServerName")
        ' The text "|NONE|" is taken unchanged, the same as any other server name.
        For Each elm As System.Xml.XmlElement In elmList
            Dim work As String = elm.FirstChild.Value
            If work <> "|NONE|" Then
                _DatabaseServerName = elm.FirstChild.Value
            Else
                _DatabaseServerName = work
            End If

        Next

        'DBポートNo
        elmList = elmRoot.GetElementsByTagName("DatabaseListenPort")
        For Each elm As System.Xml.XmlElement In elmList
            Dim wk As String = elm.FirstChild.Value
            If wk <> "NULL" Then
                ' The port text is converted to Int32 implicitly, so "5432" becomes 5432.
                _DatabaseListenPort = elm.FirstChild.Value
            Else
                _DatabaseListenPort = wk
            End If
        Next

        'DBサーバーパスワード
        elmList = elmRoot.GetElementsByTagName("PostgresPassword")
        For Each elm As System.Xml.XmlElement In elmList
            Dim wk As String = elm.FirstChild.Value
            ' A stored literal "NULL" is kept as it is; any other text is treated as encoded and
            ' reversed.
            If wk <> "NULL" Then
                _PostgresPassword = elm.FirstChild.Value
                Dim c As ClassMakePasswordEnc = New ClassMakePasswordEnc
                ' ReversPassword must receive the same two numeric arguments that Save passes to
                ' MakeEncPass, or the reversed password will not match the one that was saved.
                _PostgresPassword = c.ReversPassword(_PostgresPassword, 14, 4875)
            Else
                _PostgresPassword = wk
            End If
        Next

        elmList = elmRoot.GetElementsByTagName("KeepAliveTime")
        For Each elm As System.Xml.XmlElement In elmList
            ' Stored as a plain integer with no unit or range check; the constructor default is 0.
            _KeepAliveTime = elm.FirstChild.Value
        Next

        'Drawgingするか否か
        elmList = elmRoot.GetElementsByTagName("DragingImage")
        For Each elm As System.Xml.XmlElement In elmList
            _DragingImage = elm.FirstChild.Value
        Next

        ' Reached once the root name matches and no conversion has thrown, even if some tags were
        ' absent.
        Return True
    End Function

    'セーブ
    Public Function Save() As Boolean
        ' Always returns True; a failure while writing surfaces as an exception from xmlDoc.Save.
        Dim FileName As String                                                  '設定保存するファイル名
        Dim enc As System.Text.Encoding
        Dim xmlDoc As System.Xml.XmlDocument                                    'xmlドキュメント
        Dim xmlDec As System.Xml.XmlDeclaration                                'xml宣言
        Dim elmRoot As System.Xml.XmlElement                                   'Root要素
        Dim elm As System.Xml.XmlElement                                        '任意の要素
        Dim txt As System.Xml.XmlText
        Dim cmt As System.Xml.XmlComment

        FileName = fMain.cCommon.ExecPath & SetteingFile

        '書き込むファイルが既に存在している場合は、上書きする
        enc = System.Text.Encoding.GetEncoding("UTF-8")

        ' Each call builds a new document from the current fields, so a tag that Load reads but
        ' Save does not write would drop out of the file after the first save.
        xmlDoc = New System.Xml.XmlDocument

        'xml宣言の作成："<?xml version="1.0" ... ?>"
        xmlDec = xmlDoc.CreateXmlDeclaration("1.0", enc.BodyName, Nothing)

        'ルートの要素を作成："<ZALVERO_Setting/>"
        elmRoot = xmlDoc.CreateElement("ZALVERO_Setting")

        'XmlDocumentにxml宣言とルート要素を追加
        xmlDoc.AppendChild(xmlDec)
        ' The declaration has to be appended before the root so that it comes first in the output.
        xmlDoc.AppendChild(elmRoot)


        'ルート要素の前にコメントを追加
        cmt = xmlDoc.CreateComment("このファイルはIMCの設定値を記録しています。")
        ' The comment goes before the root, so DocumentElement in Load is still ZALVERO_Setting.
        xmlDoc.InsertBefore(cmt, elmRoot)

        elm = xmlDoc.CreateElement("FormLocationX")
        elmRoot.AppendChild(elm)

        ' Each element gets exactly one text node. The tag names written here must match the names
        ' Load looks up, such as DisplayStyle for _Style and DragingImage for the drag flag.
        txt = xmlDoc.CreateTextNode(_FrmMainLocationX.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("FormLocationY")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_FrmMainLocationY.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("FormSizeX")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_FrmMainSizeX.ToString)
        elm.AppendChild(txt)

        elm = xmlDoc.CreateElement("FormSizeY")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_FrmMainSizeY.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("MenuDisplay")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_MenuDisplay.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("FunctionDisplay")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_FunctionDisplay.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("SplitSpace")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_SplitSpace.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("PicBoxSize")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_PicBoxSize.ToString)
        elm.AppendChild(txt)

        elm = xmlDoc.CreateElement("DisplayStyle")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_Style.ToString)
        elm.AppendChild(txt)

        elm = xmlDoc.CreateElement("BeforePath")
        elmRoot.AppendChild(elm)

        ' An empty path produces an empty text node, which reloads as an element with no child, as
        ' the BeforePath check in Load expects. A Nothing value would fail on ToString.
        txt = xmlDoc.CreateTextNode(_BeforePath.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("DatabaseServerName")
        elmRoot.AppendChild(elm)

        ' Written without ToString, so the value goes into the file exactly as held, including
        ' "|NONE|".
        txt = xmlDoc.CreateTextNode(_DatabaseServerName)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("DatabaseListenPort")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_DatabaseListenPort.ToString)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("PostgresPassword")
        elmRoot.AppendChild(elm)
        Dim c As ClassMakePasswordEnc = New ClassMakePasswordEnc
        ' The plain password is never written. Whatever _PostgresPassword holds, including the
        ' "NULL" default, goes through MakeEncPass with the same arguments Load later passes to
        ' ReversPassword.
        Dim encPassword As String = c.MakeEncPass(_PostgresPassword, 14, 4875)
        txt = xmlDoc.CreateTextNode(encPassword)
        elm.AppendChild(txt)


        elm = xmlDoc.CreateElement("KeepAliveTime")
        elmRoot.AppendChild(elm)

        txt = xmlDoc.CreateTextNode(_KeepAliveTime.ToString)
        elm.AppendChild(txt)

        'DtragingImage
        elm = xmlDoc.CreateElement("DragingImage")
        elmRoot.AppendChild(elm)

        ' Written as "True" or "False" so that Load can convert the text back into a Boolean.
        txt = xmlDoc.CreateTextNode(_DragingImage.ToString)
        elm.AppendChild(txt)

        'ファイルに保存
        xmlDoc.Save(FileName)

        ' _Save is not reset after writing, so NeedSave still reports True after a successful
        ' save.
        Return True
    End Function
    ''' <summary>
    ''' Backs the integer stored in _Style and written under DisplayStyle; the constructor default
    ''' is Explorer (1).
    ''' </summary>
    Public Enum emPStyle
        Explorer = 1
        Simple = 2
        Classic = 3
    End Enum
End Class
