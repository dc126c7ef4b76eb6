''' <summary>
''' Compares two lists of file records by a key of name, LastUpdate text and FileSize joined with
''' "|", and refills the caller's lists with names that differ. A key found only in FileList puts
''' its name in AddList, and a key found only in ImageList puts its name in DelList. Both output
''' lists are cleared first. Only the text before the first "|" is returned.
''' </summary>
Public Class ClassFileCompare
	Private fMain As FrmMain
	Public WriteOnly Property fromRefarence As FrmMain
		Set
			fMain = Value
		End Set
	End Property
	Public Sub New(f As FrmMain)
		fromRefarence = f
	End Sub
	''' <summary>
	''' Diff 文字列
	''' </summary>
	Public Sub DataCompare(FileList As List(Of CEnum.FileInfomation), ImageList As List(Of CEnum.FileInfomation), ByRef AddList As List(Of String), ByRef DelList As List(Of String))
		Dim temp() As String
		Dim FileString As New List(Of String)
		Dim FileSet As New HashSet(Of String)
		Dim DataSttring As New List(Of String)
		Dim DataSet As New HashSet(Of String)
		Dim sMyFile As CEnum.FileInfomation
		Dim sMyData As CEnum.FileInfomation

		AddList.Clear()
		DelList.Clear()
		For i As Integer = 0 To FileList.Count - 1
			sMyFile = FileList.Item(i)
			Dim s As String = sMyFile.LastUpdate
			FileString.Add(sMyFile.Name & "|" & s & "|" & sMyFile.FileSize.ToString)
			FileSet.Add(sMyFile.Name & "|" & s & "|" & sMyFile.FileSize.ToString)
		Next

		For i As Integer = 0 To ImageList.Count - 1
			Dim s As String
			Dim n As String
			sMyData = ImageList.Item(i)
			s = sMyData.Name
			n = sMyData.LastUpdate
			DataSttring.Add(s & "|" & n & "|" & sMyData.FileSize.ToString)
			DataSet.Add(s & "|" & n & "|" & sMyData.FileSize.ToString)
		Next

		'差分 Dataset 
		FileSet.ExceptWith(DataSttring)
		' Each set is reduced by the other side's full list. For example, FileList "a.jpg|d1|10"
		' and ImageList "a.jpg|d2|10" put a.jpg in both AddList and DelList.
		DataSet.ExceptWith(FileString)

		'Data Folder にしかないもの
		For Each s As String In DataSet
			temp = Split(s, "|")
			DelList.Add(temp(0))
		Next

		'Image Folder にしかないもの
		For Each s As String In FileSet
			temp = Split(s, "|")
			AddList.Add(temp(0))
		Next
	End Sub

End Class
