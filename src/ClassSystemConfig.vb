''' <summary>
''' Holds system tuning settings (memory limit, parallel read counts, buffer sizes and a silent
''' flag) in public fields backed by fMain.cDB. [Set] writes all fields and saves at once, so each
''' call is a storage write, unlike the _Set methods of the other settings classes. Load and Save
''' log at Outline level rather than Detail.
''' </summary>
Public Class ClassSystemConfig

  Private fMain As FrmMain
  Public WriteOnly Property fromRefarence As FrmMain
    Set(ByVal value As FrmMain)
      fMain = value
    End Set
  End Property
  Public ID As Integer
  Public MaxMemory As ULong
  Public Read_Parallel As Integer
  Public Read_Buffer As Integer
  Public Write_Buffer As Integer
  Public MatchReadParallel As Integer
  Public Silent As Boolean

  Public Sub New(ByVal f As FrmMain)
    fromRefarence = f
  End Sub

  ''' <summary>
  ''' The brackets are needed because Set is a Visual Basic keyword.
  ''' </summary>
  Public Sub [Set](ByVal _ID As Integer,
                 ByVal _MaxMemory As ULong,
                 ByVal _Read_Parallel As Integer,
                 ByVal _Read_Buffer As Integer,
                 ByVal _Write_Buffer As Integer,
                 ByVal _MatchReadParallel As Integer,
                 ByVal _Silent As Boolean)
    ID = _ID
    MaxMemory = _MaxMemory
    Read_Parallel = _Read_Parallel
    Read_Buffer = _Read_Buffer
    Write_Buffer = _Write_Buffer
    MatchReadParallel = _MatchReadParallel
    Silent = _Silent
    Save()
  End Sub

  Public Sub Load()
    fMain.cDB.GetSystemConfig()
    fMain.cCommon.LogWrite("SystemConfigテーブルからデータを取得", CEnum.LogLvl.Outline)
  End Sub

  Public Sub Save()
    fMain.cDB.SetSystemConfig()
    fMain.cCommon.LogWrite("SystemConfigテーブルのデータを更新", CEnum.LogLvl.Outline)
  End Sub

End Class
