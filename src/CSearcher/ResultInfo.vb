Namespace CSearcher
''' <summary>
''' Restrictions to select results
''' </summary>
<Xml.Serialization.XmlType("Restritions")>
Public NotInheritable Class Restrictions
    ''' <summary>
    ''' Public fields are what XmlSerializer writes and reads. Text fields start as empty strings,
    ''' so a new instance never holds Nothing text.
    ''' </summary>
    Public ContainingChecked As Boolean
    Public AsciiChecked As Boolean
    Public UnicodeChecked As Boolean
    Public ContainingText As String = ""
    Public notContainingChecked As Boolean
    Public notAsciiChecked As Boolean
    Public notUnicodeChecked As Boolean
    Public notContainingText As String = ""
    Public ComboLargerthan As Integer
    Public TextBoxLargerthan As String = ""
    Public ComboSmallerthan As Integer
    Public TextBoxSmallerthan As String = ""
    Public NewerThanChecked As Boolean
    Public NewerThanDateTime As Date
    Public OlderThanChecked As Boolean
    Public OlderThanDateTime As Date
    Public NewerThanCheckedCreated As Boolean
    Public NewerThanDateTimeCreated As Date
    Public OlderThanCheckedCreated As Boolean
    Public OlderThanDateTimeCreated As Date
    Public NewerThanCheckedAccessed As Boolean
    Public NewerThanDateTimeAccessed As Date
    Public OlderThanCheckedAccessed As Boolean
    Public OlderThanDateTimeAccessed As Date
    Public CheckBoxLargerthan As Boolean
    Public CheckBoxSmallerthan As Boolean

    Public FileExcludeChecked As Boolean

    Public FolderExcludeChecked As Boolean
    Public ComboBox_ExcludeNamePattern As String = ""
    Public ExcludeNamePatternMode As Integer
    Public ComboBox_ExcludeSubFolderPattern As String = ""
    Public ExcludeSubFolderPatternMode As Integer

End Class

''' <summary>
''' Result information: file/folder name, modified date, etc.
''' </summary>
<Xml.Serialization.XmlType("Result")>
Public NotInheritable Class ResultInfo
    ''' <summary>
    ''' Name of the file
    ''' </summary>
    Public Name As String
    ''' <summary>
    ''' Containing folder of the file
    ''' </summary>
    Public Folder As String
    ''' <summary>
    ''' Extension of the file
    ''' </summary>
    Public Ext As String
    ''' <summary>
    ''' MD5 of the file
    ''' </summary>
    Public MD5 As String
    ''' <summary>
    ''' Last modified date time of the file
    ''' </summary>
    Public DateModified As Date
    ''' <summary>
    ''' Created and accessed times are kept like DateModified and shown through the same
    ''' local-offset shift.
    ''' </summary>
    Public DateCreated As Date
    Public DateAccessed As Date
    ''' <summary>
    ''' Size of file, -1 for folder
    ''' </summary>
    Public Size As Long
    ''' <summary>
    ''' Indicate whether the result is a file or folder
    ''' </summary>
    Public ReadOnly Property isfile() As Boolean
        Get
            ' Size -1 is the only folder marker, so a file of any real size, including 0 bytes,
            ' counts as a file.
            Return Size <> -1
        End Get
    End Property

    ''' <summary>
    ''' The full path of the file or folder
    ''' </summary>
    Public ReadOnly Property Path() As String
        Get
            ' Folder must not be empty, because its last character is indexed. With "C:\" and
            ' "a.txt" the result is "C:\a.txt". Otherwise the Barra resource text goes between the
            ' two parts.
            If Folder(Folder.Length - 1) = "\"c Then Return Folder + Name
            Return Folder + Properties.Resources.Barra + Name
        End Get
    End Property


End Class
End Namespace
