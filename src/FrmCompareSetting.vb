Public Class FrmCompareSetting
    Inherits Form
    Private fMain As FrmMain
    Public NotSelectNode As Boolean

    Public Sub New(ByVal f As FrmMain)
        fMain = f
        Throw New NotImplementedException()
    End Sub
End Class
