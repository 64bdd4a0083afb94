' Shared helper routines for the rest of the program: XML round trips of objects and DataSets,
' simple web checks and downloads, media-extension tests, parsing a delimited string into a
' dictionary, text file input and output, error logging, phone-number length checks and culture
' setup. The only state the helpers share is the three private extension arrays and
' AllFilesExtensions, which are built from them. Each call stands on its own, with no required
' order. Many helpers report failure through a return value (False, Nothing or "") or an optional
' ByRef message instead of throwing.
Imports Elranor.Core.Sql.Sql
Imports Elranor.Core.Security
Imports System.IO
Imports System.Globalization
Imports System.Net.NetworkInformation

Public Module Method
    ''' <summary>
    ''' Entries are upper-case and include the leading dot, because IsMediaFile compares them with
    ''' Path.GetExtension after ToUpperInvariant.
    ''' </summary>
    Private ImageExtensions As String() = {".PNG", ".JPG", ".JPEG", ".BMP", ".GIF"}
    Private SoundExtensions As String() = {".WAV", ".MID", ".MIDI", ".WMA", ".MP3", ".OGG", ".RMA"}
    Private VideoExtensions As String() = {".AVI", ".MP4", ".DIVX", ".WMV"}
    ''' <summary>
    ''' Module fields initialise in textual order, so this line must stay below the three arrays it
    ''' concatenates, or they would still be Nothing here.
    ''' </summary>
    Public AllFilesExtensions As String() = ImageExtensions.Concat(SoundExtensions).Concat(VideoExtensions).ToArray

#Region "Serialization"
    ''' <summary>
    ''' Serialises into a MemoryStream and reloads it into an XmlDocument to return its markup as a
    ''' string. Position must be reset to 0 first, or Load would start reading at the end of the
    ''' stream.
    ''' </summary>
    Public Function CreateXMLFromObject(ByVal YourClassObject As Object) As String
        Dim xmlDoc As New Xml.XmlDocument()
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(YourClassObject.GetType)
        Using xmlStream As New MemoryStream()
            xmlSerializer.Serialize(xmlStream, YourClassObject)
            xmlStream.Position = 0
            xmlDoc.Load(xmlStream)
            Return xmlDoc.InnerXml
        End Using
    End Function

    ''' <summary>
    ''' The passed object only supplies the runtime type for the serializer; its contents are
    ''' discarded and a new instance is returned, which the caller must cast.
    ''' </summary>
    Public Function CreateObjectFromXML(ByVal XMLString As String, ByVal YourClassObject As Object) As Object
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(YourClassObject.GetType)
        YourClassObject = xmlSerializer.Deserialize(New StringReader(XMLString))
        Return YourClassObject
    End Function
#End Region

#Region "Web"
    ''' <summary>
    ''' The stream is opened and disposed without reading any data. Any exception, such as a DNS
    ''' failure, timeout or HTTP error, yields False.
    ''' </summary>
    Public Function CheckForInternetConnection() As Boolean
        Try
            Using client = New System.Net.WebClient()
                Using stream = client.OpenRead("http://www.google.com")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole response body. Any failure, including an HTTP error status (GetResponse
    ''' throws for these), returns "" rather than Nothing.
    ''' </summary>
    Public Function GetTxtFromURL(ByVal Url As String) As String
        Dim htmlS As String = Nothing
        Try
            Dim htmlRequest = DirectCast(Net.WebRequest.Create(Url), Net.HttpWebRequest)
            Dim htmlResponse = DirectCast(htmlRequest.GetResponse, Net.HttpWebResponse)
            Dim htmlStream = htmlResponse.GetResponseStream
            Dim htmlReader = New IO.StreamReader(htmlStream)
            htmlS = htmlReader.ReadToEnd
            htmlReader.Close()

            Return htmlS
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Only reports whether some network interface is up, not whether a remote host can be reached;
    ''' CheckForInternetConnection tests that.
    ''' </summary>
    Public Function IsNetworkAvailable() As Boolean
        Return NetworkInterface.GetIsNetworkAvailable()
    End Function

    Public ReadOnly Property GetMainElranorURL As String
        Get
            Return "http://www.vendor.example"
        End Get
    End Property
    ''' <summary>
    ''' Built from GetMainElranorURL, so changing the base address carries over.
    ''' </summary>
    Public ReadOnly Property GetPublicDownloadFolderElranorURL As String
        Get
            Return GetMainElranorURL & "/downloads/Apps/"
        End Get
    End Property
#End Region

#Region "Files & Folders"
    Public Enum IsMediaFileType
        All
        Sound
        Video
        Image
    End Enum
    ''' <summary>
    ''' Looks up the upper-cased extension in the chosen list. For example, "clip.mp4" gives ".MP4",
    ''' which is True for All or Video and False for Image. A path with no extension gives "" and
    ''' returns False.
    ''' </summary>
    Public Function IsMediaFile(ByVal FilePath As String, Optional ByVal Type As IsMediaFileType = IsMediaFileType.All) As Boolean
        Dim index As Integer = -1
        Select Case Type
            Case IsMediaFileType.All

                index = System.Array.IndexOf(ImageExtensions.Concat(SoundExtensions).Concat(VideoExtensions).ToArray, System.IO.Path.GetExtension(FilePath).ToUpperInvariant())
            Case IsMediaFileType.Image

                index = System.Array.IndexOf(ImageExtensions, System.IO.Path.GetExtension(FilePath).ToUpperInvariant())
            Case IsMediaFileType.Sound

                index = System.Array.IndexOf(SoundExtensions, System.IO.Path.GetExtension(FilePath).ToUpperInvariant())
            Case IsMediaFileType.Video

                index = System.Array.IndexOf(VideoExtensions, System.IO.Path.GetExtension(FilePath).ToUpperInvariant())
        End Select

        Return (-1 <> index)
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function FromStringToDict(ByVal DataS As String, Optional IsEncrypted As Boolean = False) As Dictionary(Of String, Object)
        Dim Dict As New Dictionary(Of String, Object)
        Dim Cry As New Crypto
        ' When IsEncrypted is set, parsing runs on whatever Cry.PP returns.
        If IsEncrypted Then
            DataS = Cry.PP(DataS, 1, Crypto.Algorithm.RSA, Crypto.EncryptSource.Exe, True)
        End If
        Dim Lines() As String
        If DataS <> "" Then

            Lines = DataS.Split(New String() {"_@@_"}, StringSplitOptions.None)

            ' The key is the text before the first "_$$_" and the value is the rest rejoined, so
            ' "a_$$_b_$$_c" gives key "a" and value "b_$$_c". Of a repeated key the first kept
            ' entry wins.
            For Each item In Lines.Select(Function(ByVal ln) New KeyValuePair(Of String, String)(ln.Split(New String() {"_$$_"}, StringSplitOptions.None)(0), String.Join("_$$_", ln.Split(New String() {"_$$_"}, StringSplitOptions.None).Skip(1))))
                ' Drops entries whose value is empty or contains three consecutive spaces. A
                ' record with no "_$$_" gets value "", so "x" alone adds nothing.
                If item.Value Is Nothing Or item.Value.Contains("   ") Or item.Value = "" Or item.Value.Length <= 0 Then
                    Continue For
                Else
                    If Dict.ContainsKey(item.Key) Then
                        Continue For
                    Else
                        Dict.Add(item.Key, item.Value)
                    End If
                End If
            Next
        End If
        Return Dict
    End Function
    ''' <summary>
    ''' Appends to Errorlog.txt in the startup folder, which AppendAllText creates if missing. The
    ''' separator is written only when the file already exists, so the first entry starts at the
    ''' top. Format slot {1} is the timestamp, {0} a newline and {2} the text.
    ''' </summary>
    Public Sub CreatError(ByVal Txt As String)
        Dim path = Application.StartupPath & "\Errorlog.txt"
        Dim Delm As String = If(File.Exists(path), Environment.NewLine & "========================" & Environment.NewLine, "")
        File.AppendAllText(path, String.Format(Delm & "Event Occurred at - {1}{0}{2}", Environment.NewLine, DateTime.Now, Txt))
    End Sub
    ''' <summary>
    ''' Returns Nothing on failure and puts the exception message in ErrInfo; on success ErrInfo is
    ''' left as passed.
    ''' </summary>
    Public Function ReadTextFromFile(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
        Try
            Dim strOutput As String

            Dim ReaderS As New StreamReader(FullPath)
            strOutput = ReaderS.ReadToEnd()
            ReaderS.Close()
            Return strOutput
        Catch ex As Exception
            ErrInfo = ex.Message
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' StreamWriter replaces any existing file. The result is True only when both the write and the
    ''' close completed; otherwise ErrInfo receives the message.
    ''' </summary>
    Public Function SaveTextToFile(ByVal strData As String, ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As [Boolean]
        Dim bAns As Boolean = False
        Try
            Dim objReader As New StreamWriter(FullPath)
            objReader.Write(strData)
            objReader.Close()
            bAns = True
        Catch Ex As Exception
            ErrInfo = Ex.Message
        End Try
        Return bAns
    End Function
    ''' <summary>
    ''' Meant to be paired with HideWait around a long operation on the UI thread.
    ''' </summary>
    Public Sub ShowWait()
        Cursor.Current = Cursors.WaitCursor
    End Sub
    Public Sub HideWait()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Background mode returns before the sound ends. A missing file or any playback exception
    ''' gives False.
    ''' </summary>
    Public Function PlayKSound(ByVal Path As String) As String
        Try

            If IO.File.Exists(Path) = True Then
                My.Computer.Audio.Play(Path,
                                       AudioPlayMode.Background)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The argument is passed to GetVersionInfo as a file path. The raw FileVersion string is
    ''' returned unchanged and may be Nothing.
    ''' </summary>
    Public Function GetAppVersion(ByVal assemblyFolder As String) As String
        Dim fi As FileVersionInfo = FileVersionInfo.GetVersionInfo(assemblyFolder)
        Return fi.FileVersion
    End Function
    Public Function GetFileVerion(ByVal filename As String) As String
        Return Version.Parse(FileVersionInfo.GetVersionInfo(filename).FileVersion).ToString
    End Function
    ''' <summary>
    ''' LocalNumberRang is either one length, such as "10", or a range in either order, such as
    ''' "9-11". When the length fits and AddCityCode is set, the ByRef TargetNumber is rewritten:
    ''' with city "7", "0123456789" becomes "7123456789".
    ''' </summary>
    Public Function CheckLocalMobileNumber(ByRef TargetNumber As String,
                                           ByVal LocalCityCode As String,
                                           ByVal LocalNumberRang As String,
                                           Optional ByVal AddCityCode As Boolean = False) As Boolean
        If String.IsNullOrEmpty(LocalNumberRang) Then Return False
        If TargetNumber = "" Then Return False
        Dim SizeN As Integer = TargetNumber.Count
        If LocalNumberRang.Contains("-") Then
            Dim Sz1 = 0
            Dim Sz2 = 0
            Dim Sz = LocalNumberRang.Split("-")
            ' Sz1 takes the larger bound and Sz2 the smaller, so "9-11" and "11-9" behave alike.
            If CType(Sz(0), Integer) > CType(Sz(1), Integer) Then
                Sz1 = CType(Sz(0), Integer)
                Sz2 = CType(Sz(1), Integer)
            Else
                Sz2 = CType(Sz(0), Integer)
                Sz1 = CType(Sz(1), Integer)
            End If
            ' Inclusive range check, Sz2 <= length <= Sz1.
            If SizeN <= Sz1 AndAlso Not SizeN < Sz2 Then
                If AddCityCode AndAlso LocalCityCode <> "" Then

                    TargetNumber = LocalCityCode & If(TargetNumber.StartsWith("0") AndAlso TargetNumber(1) <> "", TargetNumber.Substring(1), TargetNumber)
                End If
                Return True
            End If
        Else
            ' A single value requires an exact length match; CType throws if it is not numeric.
            If SizeN = CType(LocalNumberRang, Double) Then
                If AddCityCode AndAlso LocalCityCode <> "" Then

                    TargetNumber = LocalCityCode & If(TargetNumber.StartsWith("0") AndAlso TargetNumber(1) <> "", TargetNumber.Substring(1), TargetNumber)
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Extensions must include the dot and be all lower or all upper case. ".jpg" then matches
    ''' "a.JPG" and "b.Jpg", but ".Jpg" matches nothing. Only the top directory is searched.
    ''' </summary>
    Public Function GetFilesByExtensions(ByVal DirPath As String, ByVal ParamArray extensions As String()) As String()

        Dim dir = New System.IO.DirectoryInfo(DirPath)
        Dim List As New List(Of String)
        For Each file In dir.GetFiles().Where(Function(ByVal f) extensions.Contains(f.Extension.ToLower()) OrElse extensions.Contains(f.Extension.ToUpper())).ToArray
            List.Add(file.FullName)
        Next
        Return List.ToArray
    End Function
    ''' <summary>
    ''' An empty s leaves Ds untouched. Otherwise Ds is cleared and refilled, and exceptions are
    ''' swallowed, so malformed XML leaves it cleared or partly loaded.
    ''' </summary>
    Public Sub FillDataSetFromString(ByRef Ds As DataSet, ByVal s As String)
        If s = "" Then
        Else
            Dim MyStringReader As StringReader
            Try
                Ds.Clear()
                MyStringReader = New StringReader(s)
                Ds.ReadXml(MyStringReader)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Return Dataset as String
    ''' </summary>
    Public Function GetDataSetAsString(ByVal DS As DataSet) As String
        ' The stream is rewound before reading back; disposing the StreamReader also closes MS.
        Dim MS As New MemoryStream()
        DS.WriteXml(MS)
        MS.Position = 0
        Using SRR As StreamReader = New StreamReader(MS)
            Return SRR.ReadToEnd
        End Using
    End Function
    ''' <summary>
    ''' Starts from the named culture, optionally switches to the Gregorian calendar, fixes the
    ''' AM/PM designators and makes Saturday the first weekday. Empty format arguments keep the
    ''' culture's own patterns.
    ''' </summary>
    Public Function GetCultureThread(ByVal CultureName As String, ByVal UseGregorian As Boolean, ByVal ShortDateFormat As String, ByVal LongDateFormat As String) As CultureInfo
        Dim cul As New CultureInfo(CultureName)
        If UseGregorian Then
            cul.DateTimeFormat.Calendar = New GregorianCalendar()
        End If
        cul.DateTimeFormat.AMDesignator = "AM"
        cul.DateTimeFormat.PMDesignator = "PM"
        cul.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Saturday
        If ShortDateFormat <> "" Then
            cul.DateTimeFormat.ShortDatePattern = ShortDateFormat
        End If
        If LongDateFormat <> "" Then
            cul.DateTimeFormat.LongDatePattern = LongDateFormat
        End If
        Return cul
    End Function
    ''' <summary>
    ''' Both lists begin at Saturday, matching FirstDayOfWeek in GetCultureThread.
    ''' </summary>
    Private Function GetDayNames() As String()
        Return {"Saturday", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday"}
    End Function
    Private Function GetShortDayNames() As String()
        Return {"Sa", "Su", "Mo", "Tu", "We", "Th", "Fr"}
    End Function

#End Region

    Public Function IsAllowedSymbol(ByVal Txt As String) As Boolean
        Dim Symbols = "+-*/^"
        For Each C In Txt.ToCharArray()
            If Symbols.IndexOf(C) < 0 Then
                If Char.IsSymbol(C) Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Accepts a boxed Integer or a parsable String; any other type, such as Long, returns False
    ''' with i = 0. A Nothing argument throws on GetType.
    ''' </summary>
    Public Function TryParseInt(ByVal o As Object, ByRef i As Integer) As Boolean
        i = 0
        If o.GetType Is GetType(Integer) Then
            i = o
            Return True
        ElseIf o.GetType Is GetType(String) Then
            Return Integer.TryParse(TryCast(o, String), i)
        End If
        Return False
    End Function
    ''' <summary>
    ''' True for non-NT platforms, and for NT when the major version is 5 or lower.
    ''' </summary>
    Public Function IsOldWindows()
        Dim myOSVersion As OperatingSystem = Environment.OSVersion
        Select Case myOSVersion.Platform
            Case PlatformID.Win32Windows, PlatformID.Unix, PlatformID.MacOSX
                Return True
        End Select
        '// Platform is Win32NT
        '// Check OS Version
        If myOSVersion.Version.Major <= 5 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs S through GetDataTable and returns each row's first column as a string; DBNull becomes
    ''' Nothing.
    ''' </summary>
    Public Function FromSqlScriptToArray(ByVal S As String, Optional Par As Dictionary(Of String, Object) = Nothing) As String()
        Return GetDataTable(S, Par, "", DefaultTimeOut, Nothing).AsEnumerable.Select(Function(r) r.Field(Of String)(0)).ToArray
    End Function

    ''' <summary>
    ''' Orders characters by their char value, so "dcab" gives "abcd" and upper case sorts first:
    ''' "bA" gives "Ab".
    ''' </summary>
    Public Function SortWord(ByVal Str As String, Optional Asc As Boolean = True)
        If Asc Then
            Return String.Concat(Str.ToCharArray.OrderBy(Function(c) c))
        Else
            Return String.Concat(Str.ToCharArray.OrderByDescending(Function(c) c))
        End If
    End Function

End Module
