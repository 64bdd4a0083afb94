Imports System.IO

Namespace LocalSetting
    ''' <summary>
    ''' The per-application settings file: one XML file per application name, kept in the
    ''' machine-wide application data folder so the service and the forms that configure it share it.
    ''' </summary>
    Public Class LocalSetting
        Private ReadOnly Settings As New Dictionary(Of String, String)
        Public ReadOnly Property FilePath As String

        ''' <param name="AppName">Names the file.</param>
        ''' <param name="Folder">Where the file is kept; empty means the shared folder.</param>
        ''' <param name="PerUser">True keeps the file in the user's own folder instead.</param>
        Public Sub New(AppName As String, Optional Folder As String = "", Optional PerUser As Boolean = False)
            If Folder = "" Then
                Folder = Path.Combine(Environment.GetFolderPath(If(PerUser, Environment.SpecialFolder.ApplicationData, Environment.SpecialFolder.CommonApplicationData)), "Elranor")
            End If
            FilePath = Path.Combine(Folder, AppName & ".settings.xml")
        End Sub

        Public Sub LoadLocalSetting()
            Settings.Clear()
            If Not File.Exists(FilePath) Then Exit Sub
            For Each item In XDocument.Load(FilePath).Root.Elements("Setting")
                Settings(item.@Name) = item.@Value
            Next
        End Sub

        ''' <summary>
        ''' Returns the stored value converted to the default's type, or the default when the key
        ''' was never saved or its value does not convert.
        ''' </summary>
        Public Function AppLSettingsGet(Key As String, DefaultValue As Object) As Object
            Dim Value As String = Nothing
            If Not Settings.TryGetValue(Key, Value) Then Return DefaultValue
            If DefaultValue Is Nothing Then Return Value
            Try
                Return Convert.ChangeType(Value, DefaultValue.GetType, Globalization.CultureInfo.InvariantCulture)
            Catch ex As Exception
                Return DefaultValue
            End Try
        End Function

        Public Sub AppLSettingsSet(Key As String, Value As Object)
            Settings(Key) = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
        End Sub

        Public Sub SaveLocalSettings()
            Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
            Dim Doc As New XElement("Settings", From kv In Settings Select New XElement("Setting", New XAttribute("Name", kv.Key), New XAttribute("Value", kv.Value)))
            Doc.Save(FilePath)
        End Sub
    End Class
End Namespace
