''' <summary>
''' Keeps the license record as plain text in UserInfo and stores it encrypted. Save encrypts each
''' field with AES under its own key and vector pair from the ClassMakePasswordEnc helper before
''' handing the copy to the database. Load decrypts what the database returns back into UserInfo.
''' MacAddressAuth compares the stored MAC list with this machine's. MoveLicense asks the web
''' service to move the license and, on success, rebinds the record to this machine and saves it.
''' </summary>
Public Class ClassLicense
    Structure User_Info
        Public UserNo As String
        Public LicenseCD As String
        Public MACAddr As String
        Public Token As String
        Public Error_count As String
    End Structure
    Public UserInfo As User_Info
    Private Const No3 As Integer = 153
    Private Const No4 As Integer = 52
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Private cMakeEnc As ClassMakePasswordEnc
    Private AES As ClassAES
    Public Sub New(ByVal f As FrmMain)
        fromRefarence = f
        AES = New ClassAES
        cMakeEnc = New ClassMakePasswordEnc
    End Sub
    ''' <summary>
    ''' Random.Next(0, 99999) yields 0 to 99998, and each half is padded to five digits, so the
    ''' result always has ten digits; for example, 42 and 1234 give "0004201234".
    ''' </summary>
    Public Function MakeUserNumber() As String
        Dim r As New Random()
        Dim a As Integer = r.Next(0, 99999)
        Dim b As Integer = r.Next(0, 99999)
        Return (a.ToString.PadLeft(5, "0") & (b.ToString.PadLeft(5, "0")))
    End Function
    Public Sub Load()
        Dim eUserInfo As User_Info = fMain.cDB.GetLicense()
        Decode(eUserInfo)
    End Sub
    Public Function Save(Optional ByVal First As Boolean = False) As Boolean
        Dim eUserInfo As User_Info = Encode(First)
        Return fMain.cDB.SaveLicense(eUserInfo, First)
    End Function
    ''' <summary>
    ''' Works on a copy, because User_Info is a Structure, so UserInfo keeps its plain values. Each
    ''' field must use the same Key and Vector arguments as in Decode, or Decode will not restore
    ''' it.
    ''' </summary>
    Private Function Encode(ByVal First As Boolean) As User_Info
        Dim eUserInfo As User_Info
        eUserInfo.UserNo = UserInfo.UserNo
        eUserInfo.LicenseCD = UserInfo.LicenseCD
        eUserInfo.MACAddr = UserInfo.MACAddr
        eUserInfo.Token = UserInfo.Token
        eUserInfo.Error_count = UserInfo.Error_count

        AES.Key = cMakeEnc.Key(32)
        AES.Vector = cMakeEnc.Vector(42)
        eUserInfo.UserNo = AES.Encode(eUserInfo.UserNo)
        AES.Key = cMakeEnc.Key(163)
        AES.Vector = cMakeEnc.Vector(72)
        eUserInfo.LicenseCD = AES.Encode(eUserInfo.LicenseCD)
        AES.Key = cMakeEnc.Key(18)
        AES.Vector = cMakeEnc.Vector(102)
        eUserInfo.MACAddr = AES.Encode(eUserInfo.MACAddr)
        AES.Key = cMakeEnc.Key(36)
        AES.Vector = cMakeEnc.Vector(54)
        eUserInfo.Token = AES.Encode(eUserInfo.Token)
        AES.Key = cMakeEnc.Key(56)
        AES.Vector = cMakeEnc.Vector(7)
        eUserInfo.Error_count = AES.Encode(eUserInfo.Error_count)


        Return eUserInfo
    End Function
    Private Sub Decode(ByVal eUserInfo As User_Info)
        AES.Key = cMakeEnc.Key(32)
        AES.Vector = cMakeEnc.Vector(42)
        UserInfo.UserNo = AES.Decode(eUserInfo.UserNo)
        AES.Key = cMakeEnc.Key(163)
        AES.Vector = cMakeEnc.Vector(72)
        UserInfo.LicenseCD = AES.Decode(eUserInfo.LicenseCD)
        AES.Key = cMakeEnc.Key(18)
        AES.Vector = cMakeEnc.Vector(102)
        UserInfo.MACAddr = AES.Decode(eUserInfo.MACAddr)
        AES.Key = cMakeEnc.Key(36)
        AES.Vector = cMakeEnc.Vector(54)
        UserInfo.Token = AES.Decode(eUserInfo.Token)
        AES.Key = cMakeEnc.Key(56)
        AES.Vector = cMakeEnc.Vector(7)
        UserInfo.Error_count = AES.Decode(eUserInfo.Error_count)
    End Sub
    ''' <summary>
    ''' Both sides are comma-separated MAC lists, and one common entry is enough; for example, local
    ''' "A,B" against stored "C,B" returns True. It reads fMain.cLicense, so that instance must
    ''' already be loaded.
    ''' </summary>
    Public Function MacAddressAuth() As Boolean
        Dim LocalID As String = fMain.cCommon.Get_MACAddress()
        Dim DBID As String = fMain.cLicense.UserInfo.MACAddr
        Dim LocalMACArry As String() = Split(LocalID, ",")
        Dim DBIDMACArry As String() = Split(DBID, ",")
        For Each Local In LocalMACArry
            For Each DB In DBIDMACArry
                If Local = DB Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' A fresh UUID is the token sent to the web service. Only when the service accepts are the
    ''' current MAC list and that token written into the license and saved encrypted.
    ''' </summary>
    Public Function MoveLicense() As Boolean
        Dim Token As String = fMain.cCommon.GET_UUID()
        If fMain.cWeb.GetMoveLicense(Token) = False Then
            Return False
        Else
            fMain.cLicense.UserInfo.MACAddr = fMain.cCommon.Get_MACAddress()
            fMain.cLicense.UserInfo.Token = Token
            fMain.cLicense.Save(False)
            Return True
        End If
    End Function
End Class
