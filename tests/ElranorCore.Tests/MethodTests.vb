Imports System.Security.Cryptography
Imports System.Text
Imports Elranor.Core.Security

''' <summary>
''' Tests of the core helpers: settings strings, local mobile numbers, sms segment counts, media
''' file types and XML round trips.
''' </summary>
Public Class MethodTests
    ''' <summary>Encrypts as the main program does, with the public half of the key pair in Elranor.Core.</summary>
    Public Shared Function Encrypt(Text As String) As String
        ' The full XML key pair is read from the core assembly's resources. Only its public
        ' parameters are copied into Rsa.
        Dim KeyPair = New Resources.ResourceManager("Elranor.Core.Resources", GetType(Crypto).Assembly).GetString("RsaKeyPair")
        Using Full As New RSACryptoServiceProvider(), Rsa As New RSACryptoServiceProvider()
            Full.FromXmlString(KeyPair)
            Rsa.ImportParameters(Full.ExportParameters(False))
            Dim Data = Encoding.UTF8.GetBytes(Text)
            Dim Result As New List(Of Byte)
            ' UTF-8 bytes are encrypted in blocks of 200, each one on its own with PKCS#1 v1.5
            ' padding, and the ciphertexts are joined. The settings string below is over 500 bytes
            ' long, so it spans at least three blocks.
            For i = 0 To Data.Length - 1 Step 200
                Result.AddRange(Rsa.Encrypt(Data.Skip(i).Take(200).ToArray, False))
            Next
            Return Convert.ToBase64String(Result.ToArray)
        End Using
    End Function

    <Fact>
    Public Sub EncryptedSettingsBecomeADictionary()
        Dim Long_ = New String("x"c, 500)
        ' Pairs are split on _@@_, and each key is split from its value at the first _$$_, so Note
        ' keeps a_$$_b. True makes FromStringToDict decrypt the text first. The Arabic value
        ' checks multi-byte text across block edges.
        Dim Dict = Encrypt("SmsUserName_$$_clinic_@@_Note_$$_a_$$_b_@@_Long_$$_" & Long_ & "_@@_Arabic_$$_عيادة").FromStringToDict(True)
        Assert.Equal(4, Dict.Count)
        Assert.Equal("clinic", Dict("SmsUserName"))
        Assert.Equal("a_$$_b", Dict("Note"))
        Assert.Equal(Long_, Dict("Long"))
        Assert.Equal("عيادة", Dict("Arabic"))
    End Sub

    <Fact>
    Public Sub SettingsDropEmptyValuesAndKeepTheFirstOfARepeatedKey()
        ' Only Kept survives. Empty has no value, NoValue has no _$$_, and Spaces, whose value has
        ' inner blanks, is dropped as well.
        Dim Dict = "Empty_$$__@@_Spaces_$$_a   b_@@_NoValue_@@_Kept_$$_1".FromStringToDict()
        Assert.Equal({"Kept"}, Dict.Keys.ToArray)
        Assert.Equal("1", "A_$$_1_@@_A_$$_2".FromStringToDict()("A"))
        ' Decrypting text that is not ciphertext gives an empty dictionary rather than an
        ' exception.
        Assert.Empty("not encrypted text".FromStringToDict(True))
    End Sub

    <Fact>
    Public Sub LocalMobileNumberIsCheckedAgainstTheRangeAndGetsTheCityCode()
        Dim Number = "0501234567"
        ' A 10-digit number passes with range 10-9. With True the leading 0 is dropped and 966 put
        ' in front, and because Number is passed ByRef the variable itself changes.
        Assert.True(CheckLocalMobileNumber(Number, "966", "10-9", True))
        Assert.Equal("966501234567", Number)
        Number = "501234567"
        ' With False, the 9-digit number that passes is left as it was.
        Assert.True(CheckLocalMobileNumber(Number, "966", "9", False))
        Assert.Equal("501234567", Number)
        ' An 8-digit number falls outside 9-10, a 10-digit one outside 9, and an empty range
        ' accepts nothing.
        Assert.False(CheckLocalMobileNumber("12345678", "966", "9-10"))
        Assert.False(CheckLocalMobileNumber("0501234567", "966", "9"))
        Assert.False(CheckLocalMobileNumber("0501234567", "966", ""))
    End Sub

    <Fact>
    Public Sub QuotaCountsSegmentsByAlphabet()
        Dim Gateway As New SMS.SMS("user", "pass", "Clinic")
        Dim Remaining, Single_ As Integer
        ' GetQuota returns the segment count and fills Remaining and Single_ by reference. The
        ' three characters a, line feed and b leave 156 of a 160-character single segment.
        Assert.Equal(1, Gateway.GetQuota("a" & vbLf & "b", Remaining, Single_))
        Assert.Equal({156, 160}, {Remaining, Single_})
        Assert.Equal(2, Gateway.GetQuota(New String("a"c, 161), Remaining, Single_))
        ' 161 Latin characters need two segments of 145, and 290 - 161 = 129.
        Assert.Equal({129, 145}, {Remaining, Single_})
        Assert.Equal(2, Gateway.GetQuota(New String("م"c, 71), Remaining, Single_))
        ' Arabic letters use the smaller alphabet: 71 of them need two segments of 64, and 128 -
        ' 71 = 57.
        Assert.Equal({57, 64}, {Remaining, Single_})
    End Sub

    <Fact>
    Public Sub WaveFilesAreSoundNotImages()
        Assert.True(IsMediaFile("call.wav", IsMediaFileType.Sound))
        Assert.False(IsMediaFile("call.wav", IsMediaFileType.Image))
        Assert.True(IsMediaFile("scan.png", IsMediaFileType.Image))
    End Sub

    Public Class Sample
        Public Property Name As String
        Public Property Count As Integer
    End Class

    <Fact>
    Public Sub DataSetAndObjectsRoundTripThroughXml()
        Dim Ds As New DataSet("Times")
        Ds.Tables.Add("Window").Columns.Add("Name")
        Ds.Tables(0).Rows.Add("Morning")
        Dim Copy As New DataSet
        ' The DataSet is written to a string and read into an empty one, which gets back its
        ' Window table, its column and its row.
        FillDataSetFromString(Copy, GetDataSetAsString(Ds))
        Assert.Equal("Morning", Copy.Tables("Window").Rows(0)("Name"))

        ' CreateObjectFromXML fills the new Sample it is given. Count comes back as the integer 3,
        ' not as text.
        Dim Back As Sample = CreateObjectFromXML(CreateXMLFromObject(New Sample With {.Name = "n", .Count = 3}), New Sample)
        Assert.Equal({"n", "3"}, {Back.Name, CStr(Back.Count)})
    End Sub
End Class
