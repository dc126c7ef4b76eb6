''' <summary>
''' Background clean-up of image records whose files are gone.
''' </summary>
Public Class ClassBackgroudCleaner
    Private fMain As FrmMain
    Private fMaintenance As FrmDatabaseMaintenan

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    Public ReadOnly Property isRun As Boolean
        Get
            Return False
        End Get
    End Property

    Public Property Cancel As Boolean

    Public WriteOnly Property fromRefarence2 As FrmDatabaseMaintenan
        Set(ByVal value As FrmDatabaseMaintenan)
            fMaintenance = value
        End Set
    End Property
End Class
