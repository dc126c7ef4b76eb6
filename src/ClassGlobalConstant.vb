''' <summary>
''' Builds a read-only lookup in the constructor, from lower-case keys such as "trashbox" to
''' subfolder names that each start with a backslash. It also stores fMain.
''' </summary>
Public Class ClassGlobalConstant
	Public ReadOnly DeleteSubFolderName As Dictionary(Of String, String)
	Private fMain As FrmMain
	Public WriteOnly Property fromRefarence As FrmMain
		Set
			fMain = Value
		End Set
	End Property
	Public Sub New(f As FrmMain)
		fromRefarence = f
		DeleteSubFolderName = New Dictionary(Of String, String)

		DeleteSubFolderName("notimage") = "\NotImage"
		DeleteSubFolderName("small") = "\Small"
		DeleteSubFolderName("notread") = "\NotRead"
		DeleteSubFolderName("trashbox") = "\TrashBox"
		DeleteSubFolderName("duplex") = "\Duplex"
	End Sub

End Class
