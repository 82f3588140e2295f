' Holds one set of search parameters as public fields, serializable to XML under the name
' SearchCriteria. The three flags start true, so deserialized data lacking them keeps them on.
Option Explicit On
Option Infer Off
Imports System.Collections.Generic
Imports System.Xml.Serialization
Namespace CSearcher
    ''' <summary>
    ''' A class for storing search parameters
    ''' </summary>
    <XmlType("SearchCriteria")> Public NotInheritable Class SearchCriteria
        Public SearchPattern As String
        Public SearchFolders As List(Of String)
        Public SearchPatternMode As Integer
        Public IncludeSubDirsChecked As Boolean = True
        Public CheckBoxShowDir As Boolean = True
        Public CheckBoxShowFiles As Boolean = True
    End Class
End Namespace
