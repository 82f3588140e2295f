Imports System.IO
Imports System.Xml.Serialization

Namespace CSearcher
    ''' <summary>
    ''' The settings the main form keeps between runs. XmlSerializer writes the public fields.
    ''' </summary>
    <XmlType("Configuration")>
    Public NotInheritable Class XMLConfiguration
        ''' <summary>
        ''' The initializers are the defaults. XmlSerializer builds the object through the
        ''' parameterless constructor and overwrites only the elements present in the file, so a
        ''' file lacking an element keeps the value given here.
        ''' </summary>
        Public LocationX As Integer = 100
        Public LocationY As Integer = 100
        Public Width As Integer = 1000
        Public Height As Integer = 700
        ''' <summary>
        ''' XmlSerializer writes the enum by member name, for example "Maximized", not by number.
        ''' </summary>
        Public WindowState As FormWindowState = FormWindowState.Normal
        Public TabSelected As Integer
        Public IncludeSubDirsChecked As Boolean = True
        Public CheckBoxShowDir As Boolean = True
        Public CheckBoxShowFiles As Boolean = True
        Public SearchPatternMode As Integer
        Public ExcludeNamePatternMode As Integer
        Public ExcludeSubFolderPatternMode As Integer
        ''' <summary>
        ''' Date.Today is evaluated when the instance is constructed, so the default dates are the
        ''' day the settings were created or loaded without a saved value.
        ''' </summary>
        Public NewerThanDateTime As Date = Date.Today
        Public OlderThanDateTime As Date = Date.Today
        Public NewerThanDateTimeCreated As Date = Date.Today
        Public OlderThanDateTimeCreated As Date = Date.Today
        Public NewerThanDateTimeAccessed As Date = Date.Today
        Public OlderThanDateTimeAccessed As Date = Date.Today
        Public ContainingText As String = ""
        Public AsciiChecked As Boolean = True
        Public UnicodeChecked As Boolean
        Public UnicodeCase As Boolean
        Public notContainingText As String = ""
        Public notAsciiChecked As Boolean = True
        Public notUnicodeChecked As Boolean
        Public notUnicodeCase As Boolean
        Public TextBoxLargerthan As String = ""
        Public TextBoxSmallerthan As String = ""
        Public ComboLargerthan As Integer
        Public ComboSmallerthan As Integer
        ''' <summary>
        ''' XmlSerializer writes a byte array as base64 text and leaves out a Nothing array, so on
        ''' first run RestoreState receives Nothing.
        ''' </summary>
        Public ResultsListViewState As Byte()
        Public NoResultsIcons As Boolean
        Public NoResultsNameTooltip As Boolean
        Public CheckOnStart As Boolean
        Public Hotkey_NoHotkey As Boolean = True
        Public Hotkey_CtrlKey As Boolean
        Public Hotkey_AltKey As Boolean
        Public Hotkey_ShiftKey As Boolean
        Public Hotkey_WinKey As Boolean
        Public Hotkey_KeyType As Integer
        Public Hotkey_KeyCode As Integer
        ''' <summary>
        ''' Each list starts empty, so RestoreSettings can call ToArray on it without a null check.
        ''' Each search-dirs entry is one folder set joined with "|", which OnFolderSetPicked splits
        ''' apart again.
        ''' </summary>
        Public listLastSearchDirs As New List(Of String)
        Public listLastPatterns As New List(Of String)
        Public listLastExcludesFiles As New List(Of String)
        Public listLastExcludesFolders As New List(Of String)
    End Class

    ''' <summary>
    ''' Reads and writes the configuration as XML in the user's application data folder.
    ''' </summary>
    Public NotInheritable Class SettingsStore
        Public Shared ReadOnly Property SettingsFolder As String
            Get
                ' ApplicationData is the per-user roaming folder. The path is rebuilt on every
                ' read rather than cached.
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CSearcher")
            End Get
        End Property

        Public Shared ReadOnly Property SettingsFile As String
            Get
                Return Path.Combine(SettingsFolder, "Configuration.xml")
            End Get
        End Property

        ''' <summary>
        ''' A missing or unreadable file gives the defaults.
        ''' </summary>
        Public Shared Function LoadSettings() As XMLConfiguration
            ' Any failure, whether a missing file, denied access, or malformed or mismatched XML,
            ' ends in the Catch. The bad file is left in place, and the next save overwrites it.
            Try
                Using reader As New StreamReader(SettingsFile)
                    Return CType(New XmlSerializer(GetType(XMLConfiguration)).Deserialize(reader), XMLConfiguration)
                End Using
            Catch
                ' A fresh instance carries all the field initializers of XMLConfiguration.
                Return New XMLConfiguration()
            End Try
        End Function

        Public Shared Sub SaveSettings(ByVal config As XMLConfiguration)
            Try
                ' Needed before the first save. CreateDirectory does nothing when the folder
                ' already exists.
                Directory.CreateDirectory(SettingsFolder)
                Using writer As New StreamWriter(SettingsFile)
                    Dim serializer As New XmlSerializer(GetType(XMLConfiguration))
                    serializer.Serialize(writer, config)
                End Using
            Catch ex As Exception
                ' The error is logged and not rethrown, so a caller saving during shutdown carries
                ' on.
                Global.___codefort.ErrorLogger.WriteEntry(Now, "Can not save settings", ex.Message, "Error", "SaveSettings")
            End Try
        End Sub
    End Class
End Namespace
