Option Explicit On
Option Infer Off
Imports Microsoft.Win32
Imports System.Text
Imports System.Threading
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace ___codefort
    Public NotInheritable Class SearchSession
        Public Text As String = ""
    End Class
    ''' <summary>
    ''' Every member is Shared, so the whole process holds one set of search state and one result
    ''' list.
    ''' </summary>
    Public NotInheritable Class SearchWorker
        Public Delegate Sub ThreadEndedEventHandler(ByVal e As SyncEventArgs)
        Private Shared threadEndedCallback As ThreadEndedEventHandler
        Private Shared searchThread As Thread = Nothing
        Private Shared cancelFlag As Boolean = False
        Private Shared busyFlag As Boolean = False
        Private Shared activeFilter As SearchFilter = Nothing
        Private Shared firstBuffer As Byte() = Nothing
        Private Shared secondBuffer As Byte() = Nothing
        ''' <summary>
        ''' CurrentSession stays Nothing until something assigns it.
        ''' </summary>
        Public Shared CurrentSession As SearchSession
        ''' <summary>
        ''' Results is created once and shared by every caller. List(Of T) is not thread-safe, so
        ''' access from more than one thread needs outside locking.
        ''' </summary>
        Public Shared Results As New List(Of CSearcher.ResultInfo)()

        Private Shared pendingPaths As List(Of String)

        Private Shared bufferIndex As Integer = 0

    End Class
    ''' <summary>
    ''' Holds the options for one search. The constructor stores every value as given and checks
    ''' none of them.
    ''' </summary>
    Public NotInheritable Class SearchFilter
        Private m_searchDirs As List(Of String)
        Private m_includeSubDirs As Boolean
        Private m_showDirs As Boolean
        Private m_showFiles As Boolean
        Private m_fileNames As List(Of String)
        Private m_excludeNames As List(Of String)
        Private m_excludeSubfolderNames As List(Of String)
        Private m_newerThanChecked As Boolean
        Private m_newerThanDateTime As DateTime
        Private m_olderThanChecked As Boolean
        Private m_olderThanDateTime As DateTime
        Private m_newerThanCheckedCreated As Boolean
        Private m_newerThanDateTimeCreated As DateTime
        Private m_olderThanCheckedCreated As Boolean
        Private m_olderThanDateTimeCreated As DateTime
        Private m_newerThanCheckedAccessed As Boolean
        Private m_newerThanDateTimeAccessed As DateTime
        Private m_olderThanCheckedAccessed As Boolean
        Private m_olderThanDateTimeAccessed As DateTime
        Private m_containingChecked As Boolean
        Private m_containingText As String
        Private m_encoding As Encoding
        Private m_containingCase As Boolean
        Private m_notContainingChecked As Boolean
        Private m_notContainingText As String
        Private m_notEncoding As Encoding
        Private m_notContainingCase As Boolean
        Private m_largerThanChecked As Boolean
        Private m_largerThan As Long
        Private m_smallerThanChecked As Boolean
        Private m_smallerThan As Long
        Private m_fileNamesMode As Integer
        Private m_excludeNamesMode As Integer
        Private m_excludeSubfolderNamesMode As Integer
        Private m_maxResults As Integer
        Private m_maxDepth As Integer

        ''' <summary>
        ''' Parameter order differs from field order: showfiles comes third and showdir comes after
        ''' the not-containing group. Positional callers must follow this order, because swapping
        ''' two Booleans still compiles.
        ''' </summary>
        Public Sub New(ByVal searchDir As List(Of String), _
                       ByVal includeSubDirsChecked As Boolean, _
                       ByVal showfiles As Boolean, _
                       ByVal fileNames As List(Of String), _
                       ByVal ExcludeNames As List(Of String), _
                       ByVal ExcludesubfolderNames As List(Of String), _
                       ByVal newerThanChecked As Boolean, _
                       ByVal newerThanDateTime As DateTime, _
                       ByVal olderThanChecked As Boolean, _
                       ByVal olderThanDateTime As DateTime, _
                       ByVal newerThanCheckedCreated As Boolean, _
                       ByVal newerThanDateTimeCreated As DateTime, _
                       ByVal olderThanCheckedCreated As Boolean, _
                       ByVal olderThanDateTimeCreated As DateTime, _
                       ByVal newerThanCheckedAccessed As Boolean, _
                       ByVal newerThanDateTimeAccessed As DateTime, _
                       ByVal olderThanCheckedAccessed As Boolean, _
                       ByVal olderThanDateTimeAccessed As DateTime, _
                       ByVal largerthanChecked As Boolean, _
                       ByVal largerThan As Long, _
                       ByVal smallerthanChecked As Boolean, _
                       ByVal smallerThan As Long, _
                       ByVal containingChecked As Boolean, _
                       ByVal containingText As String, _
                       ByVal encoding As Encoding, _
                       ByVal containingCase As Boolean, _
                       ByVal notcontainingChecked As Boolean, _
                       ByVal notcontainingText As String, _
                       ByVal notencoding As Encoding, _
                       ByVal notcontainingCase As Boolean, _
                       ByVal showdir As Boolean, _
                       ByVal fileNamesMode As Integer, _
                       ByVal excludeNamesMode As Integer, _
                       ByVal excludesubfolderNamesMode As Integer, _
                       ByVal maxResults As Integer, _
                       ByVal maxDepth As Integer)


            ' The three lists are kept by reference, not copied. Later changes the caller makes to
            ' them show up here.
            Me.m_searchDirs = searchDir
            Me.m_includeSubDirs = includeSubDirsChecked
            Me.m_showDirs = showdir
            Me.m_showFiles = showfiles
            Me.m_fileNames = fileNames
            Me.m_excludeNames = ExcludeNames
            Me.m_excludeSubfolderNames = ExcludesubfolderNames


            ' Each date is stored whatever its Checked flag says. The flag and date arrive as
            ' separate values, so a date may be set while its flag is off.
            Me.m_newerThanChecked = newerThanChecked
            Me.m_newerThanDateTime = newerThanDateTime
            Me.m_olderThanChecked = olderThanChecked
            Me.m_olderThanDateTime = olderThanDateTime

            Me.m_newerThanCheckedCreated = newerThanCheckedCreated
            Me.m_newerThanDateTimeCreated = newerThanDateTimeCreated
            Me.m_olderThanCheckedCreated = olderThanCheckedCreated
            Me.m_olderThanDateTimeCreated = olderThanDateTimeCreated

            Me.m_newerThanCheckedAccessed = newerThanCheckedAccessed
            Me.m_newerThanDateTimeAccessed = newerThanDateTimeAccessed
            Me.m_olderThanCheckedAccessed = olderThanCheckedAccessed
            Me.m_olderThanDateTimeAccessed = olderThanDateTimeAccessed

            Me.m_containingChecked = containingChecked
            Me.m_containingText = containingText
            ' Either encoding may be Nothing; it is stored without a check.
            Me.m_encoding = encoding
            Me.m_containingCase = containingCase
            Me.m_notContainingChecked = notcontainingChecked
            Me.m_notContainingText = notcontainingText
            Me.m_notEncoding = notencoding
            Me.m_notContainingCase = notcontainingCase
            ' Sizes are Long, so limits above 2 GB fit, for example 3221225472 for 3 GB.
            Me.m_largerThanChecked = largerthanChecked
            Me.m_largerThan = largerThan
            Me.m_smallerThanChecked = smallerthanChecked
            Me.m_smallerThan = smallerThan

            Me.m_fileNamesMode = fileNamesMode
            Me.m_excludeNamesMode = excludeNamesMode
            Me.m_excludeSubfolderNamesMode = excludesubfolderNamesMode
            ' Zero or negative limits pass through unchanged; no range is enforced here.
            Me.m_maxResults = maxResults
            Me.m_maxDepth = maxDepth
        End Sub
    End Class
End Namespace
