Public Class FrmMoveLicense
    Inherits Form
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
        Throw New NotImplementedException()
    End Sub
End Class
