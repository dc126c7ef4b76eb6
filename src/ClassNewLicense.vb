''' <summary>
''' Licence data of the new form; FrmMain only creates it.
''' </summary>
Public Class ClassNewLicense
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub
End Class
