''' <summary>
''' Holds one set of file rename numbering settings in public fields. _Set only assigns the values
''' in memory; Load and Save call fMain.cDB's GetRenameConfig and SetRenameConfig and then log at
''' Detail level. The form passed to New must be set before either call, and values changed through
''' _Set reach storage only when Save runs.
''' </summary>
Public Class ClassRenameConfig

  Private fMain As FrmMain
  Public WriteOnly Property fromRefarence As FrmMain
    Set(ByVal value As FrmMain)
      fMain = value
    End Set
  End Property
  Public ID As Integer
  Public StartNumberZero As Boolean
  Public NumberingMethod As Integer
  Public NumberDigits As Integer
  Public NumberStep As Integer

  Public Sub New(ByVal f As FrmMain)
    fromRefarence = f
  End Sub

  Public Sub _Set(ByVal _ID As Integer,
                  ByVal _StartNumberZero As Boolean,
                  ByVal _NumberingMethod As Integer,
                  ByVal _NumberDigits As Integer,
                  ByVal _NumberStep As Integer)

    ID = _ID
    StartNumberZero = _StartNumberZero
    NumberingMethod = _NumberingMethod
    NumberDigits = _NumberDigits
    NumberStep = _NumberStep

  End Sub

  Public Sub Load()
    fMain.cDB.GetRenameConfig()
    fMain.cCommon.LogWrite("RenameConfigテーブルからデータを取得", CEnum.LogLvl.Detail)
  End Sub

  Public Sub Save()
    fMain.cDB.SetRenameConfig()
    fMain.cCommon.LogWrite("RenameConfigテーブルのデータを更新", CEnum.LogLvl.Detail)
  End Sub

End Class
