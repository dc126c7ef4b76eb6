''' <summary>
''' Helpers shared by the whole program: log, paths, image files, waits, identifiers and dialogs.
''' </summary>
Public Class ClassCommon
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        fMain = f
    End Sub

    Public Sub LogWrite(ByVal Message As String, ByVal Level As CEnum.LogLvl)
        Throw New NotImplementedException()
    End Sub

    Public ReadOnly Property ExecPath As String
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Public Function DateFormat(ByVal Index As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function PathForming(ByVal Path As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function PathDeForming(ByVal Path As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetPathWithTreeView(ByVal TreePath As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function ValidImageFile(ByVal FullPath As String, ByRef InvalidFile As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function MakeThumbnail(ByVal Img As Image) As Byte()
        Throw New NotImplementedException()
    End Function

    Public Sub ForceGC()
        Throw New NotImplementedException()
    End Sub

    Public Function ConvertJPG(ByVal FilePath As String) As Bitmap
        Throw New NotImplementedException()
    End Function

    Public Sub DoEvents()
        Throw New NotImplementedException()
    End Sub

    Public Sub Sleep(ByVal Milliseconds As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GET_UUID() As String
        Throw New NotImplementedException()
    End Function

    Public Function Get_MACAddress() As String
        Throw New NotImplementedException()
    End Function

    Public Function GetVersion() As String
        Throw New NotImplementedException()
    End Function

    Public Function LenB(ByVal Text As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function ChangeAuxUnit(ByVal Bytes As Long) As String
        Throw New NotImplementedException()
    End Function

    Public Function CompactStoreImage(ByVal Img As Image, ByVal MaxWidth As Integer, ByVal MaxHeight As Integer) As Image
        Throw New NotImplementedException()
    End Function

    Public Function FileNameValidtion(ByVal Name As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function FileSelectDialog(ByVal Title As String, ByVal Filter As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function FolderSelectDialog(ByVal Description As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetControlImage(ByVal Target As Control) As Image
        Throw New NotImplementedException()
    End Function

    Public Sub InitImage()
        Throw New NotImplementedException()
    End Sub
End Class
