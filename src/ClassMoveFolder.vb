''' <summary>
''' Keeps per-kind folder settings in three parallel arrays indexed by CEnum.MoveKind values, filled
''' through _Set and read by the path properties. Each folder property appends the subfolder name
''' that fMain.cGolbalContant.DeleteSubFolderName returns for a fixed key to the stored base folder.
''' Load and Save hand the work to fMain.cDB and then log it, so the form passed to New must be in
''' place before they or any path property are used.
''' </summary>
Public Class ClassMoveFolder

  Private fMain As FrmMain
  Public WriteOnly Property fromRefarence As FrmMain
    Set(ByVal value As FrmMain)
      fMain = value
    End Set
  End Property

  Public Const SystemParaVolume As Integer = 7
  ''' <summary>
  ''' The upper bound is 7, so each array has 8 slots; New and _Set touch only 0 to 6, leaving slot
  ''' 7 at its default.
  ''' </summary>
  Public Kind(SystemParaVolume) As Integer
  Public InUse(SystemParaVolume) As Boolean
  Public MoveFolderName(SystemParaVolume) As String

  Public ReadOnly Property NotReadFolder As String
    Get
      ' Returns Nothing when this kind is not in use, so callers must handle a missing folder.
      If InUse(CEnum.MoveKind.NotRead) = True Then
        Return MoveFolderName(CEnum.MoveKind.NotRead) & fMain.cGolbalContant.DeleteSubFolderName("notread")
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property NotImageFolder As String
    Get
      If InUse(CEnum.MoveKind.NotImage) = True Then
        Return MoveFolderName(CEnum.MoveKind.NotImage) & fMain.cGolbalContant.DeleteSubFolderName("notimage")
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property SmallFileFolder As String
    Get
      If InUse(CEnum.MoveKind.Small) = True Then
        Return MoveFolderName(CEnum.MoveKind.Small) & fMain.cGolbalContant.DeleteSubFolderName("small")
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property SmallFileSize As Integer
    Get
      If InUse(CEnum.MoveKind.Small) = True Then
        ' The SmallPara slot holds a comma list; field 2 is the size and fields 0 and 1 the
        ' dimensions. For "640,480,10240", SmallFileSize gives 10240 and SmallFilePixcelCount
        ' gives 307200. Both check the Small flag, not SmallPara.
        Dim s() As String = MoveFolderName(CEnum.MoveKind.SmallPara).Split(",")
        ' The string is converted implicitly to Integer, so a non-numeric field throws here.
        Return s(2)
      Else
        Return 0
      End If
    End Get

  End Property


  Public ReadOnly Property SmallFilePixcelCount As Integer
    Get
      If InUse(CEnum.MoveKind.Small) = True Then
        Dim s() As String = MoveFolderName(CEnum.MoveKind.SmallPara).Split(",")
        Return CInt(s(0)) * CInt(s(1))
      Else
        Return 0
      End If
    End Get
  End Property

  Public ReadOnly Property DeleteFileFolder As String
    Get
      ' Unlike the three properties above, this one and DuplexImageFolder ignore InUse and always
      ' build a path.
      Return MoveFolderName(CEnum.MoveKind.TrashBox) & fMain.cGolbalContant.DeleteSubFolderName("trashbox")
    End Get
  End Property

  Public ReadOnly Property DuplexImageFolder As String
    Get
      Return MoveFolderName(CEnum.MoveKind.Duplex) & fMain.cGolbalContant.DeleteSubFolderName("duplex")
    End Get
  End Property

  Public ReadOnly Property ExternalProgramPath As String
    Get
      Return MoveFolderName(CEnum.MoveKind.ExterPGM)
    End Get
  End Property

  Public Sub New(ByVal f As FrmMain)
    fromRefarence = f
    ' Marks slots 0 to 6 as unset with Kind -1 so a row not yet loaded can be told apart from a
    ' loaded one.
    For i = 0 To SystemParaVolume - 1
      Kind(i) = -1
      InUse(i) = False
      MoveFolderName(i) = ""
    Next i
  End Sub

  Public Sub _Set(ByVal _Kind As Integer, ByVal _InUse As Boolean, _MoveFolderName As String)
    Select Case _Kind
      Case 0
        ' Slot 0 is always stored as in use, whatever _InUse says; kinds outside 0 to 6 match no
        ' Case and are ignored.
        Kind(0) = 0
        InUse(0) = True
        MoveFolderName(0) = _MoveFolderName
      Case 1
        Kind(1) = 1
        InUse(1) = _InUse
        MoveFolderName(1) = _MoveFolderName
      Case 2
        Kind(2) = 2
        InUse(2) = _InUse
        MoveFolderName(2) = _MoveFolderName
      Case 3
        Kind(3) = 3
        InUse(3) = _InUse
        MoveFolderName(3) = _MoveFolderName
      Case 4
        Kind(4) = 4
        InUse(4) = _InUse
        MoveFolderName(4) = _MoveFolderName
      Case 5
        Kind(5) = 5
        InUse(5) = _InUse
        MoveFolderName(5) = _MoveFolderName
      Case 6
        Kind(6) = 6
        InUse(6) = _InUse
        MoveFolderName(6) = _MoveFolderName
    End Select
  End Sub

  Public Sub Load()
    fMain.cDB.GetMoveFolder()
    fMain.cCommon.LogWrite("MoveFolderテーブルからデータを取得", CEnum.LogLvl.Detail)
  End Sub

  Public Sub Save()
    fMain.cDB.SetMoveFolder()
    fMain.cCommon.LogWrite("MoveFolderテーブルのデータを更新", CEnum.LogLvl.Detail)
  End Sub

End Class
