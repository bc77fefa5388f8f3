' Stand-in for Laserfiche.RepositoryAccess and the repository server behind it: a small in-memory
' repository of folders and documents whose pages hold text.
Namespace Laserfiche.RepositoryAccess

    Public Enum EntryType
        Folder
        Document
    End Enum

    Public Enum LockType
        Exclusive
    End Enum

    Public Enum EntryNameOption
        ''' <summary>A name already taken in the folder gets " (2)", " (3)"... appended.</summary>
        AutoRename
    End Enum

    Public Class Server
        Public ReadOnly Property Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Friend Class EntryData
        Public Id As Integer
        Public Name As String
        Public Parent As EntryData
        Public Type As EntryType
        Public Uuid As String = Guid.NewGuid().ToString()
        Public Pages As New List(Of String)
        Public LockedBy As Session
    End Class

    ''' <summary>A repository on a server; it starts with its root folder, entry 1.</summary>
    Public Class Repository
        Public ReadOnly Property Name As String
        Private ReadOnly server As Server
        Friend ReadOnly Entries As New Dictionary(Of Integer, EntryData)

        Public Sub New(name As String, serverName As String)
            Me.Name = name
            server = New Server(serverName)
            Entries.Add(1, New EntryData With {.Id = 1, .Name = "", .Type = EntryType.Folder})
        End Sub

        Public Function GetServer() As Server
            Return server
        End Function
    End Class

    Public Class Session
        Public ReadOnly Property Repository As Repository

        Public Sub New(repository As Repository)
            Me.Repository = repository
        End Sub

        ''' <summary>Ends the session, releasing the locks it holds.</summary>
        Public Sub Close()
            For Each entryData In Repository.Entries.Values
                If entryData.LockedBy Is Me Then entryData.LockedBy = Nothing
            Next
        End Sub

        Friend Function Find(id As Integer) As EntryData
            Dim data As EntryData = Nothing
            If Not Repository.Entries.TryGetValue(id, data) Then
                Throw New ArgumentException("Entry " & id & " does not exist.")
            End If
            Return data
        End Function
    End Class

    Public Class EntryInfo
        Implements IDisposable

        Friend ReadOnly Data As EntryData
        Public ReadOnly Property Session As Session

        Friend Sub New(data As EntryData, session As Session)
            Me.Data = data
            Me.Session = session
        End Sub

        Public ReadOnly Property Id As Integer
            Get
                Return Data.Id
            End Get
        End Property

        Public ReadOnly Property EntryType As EntryType
            Get
                Return Data.Type
            End Get
        End Property

        Public ReadOnly Property Uuid As String
            Get
                Return Data.Uuid
            End Get
        End Property

        ''' <summary>The path from the root folder, such as \Inbox\Invoice.</summary>
        Public ReadOnly Property Path As String
            Get
                If Data.Parent Is Nothing Then Return "\"
                Dim parentPath As String = New EntryInfo(Data.Parent, Session).Path
                Return parentPath.TrimEnd("\"c) & "\" & Data.Name
            End Get
        End Property

        Public Function GetParentFolder() As FolderInfo
            Return New FolderInfo(Data.Parent, Session)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class FolderInfo
        Inherits EntryInfo

        Friend Sub New(data As EntryData, session As Session)
            MyBase.New(data, session)
        End Sub
    End Class

    Public Class PageInfo
        Private ReadOnly text As String
        Public ReadOnly Property PageNumber As Integer

        Friend Sub New(pageNumber As Integer, text As String)
            Me.PageNumber = pageNumber
            Me.text = text
        End Sub

        Public Function ReadTextPagePart() As IO.TextReader
            Return New IO.StringReader(text)
        End Function
    End Class

    ''' <summary>A set of page numbers of one document.</summary>
    Public Class PageSet
        Friend ReadOnly Pages As New SortedSet(Of Integer)

        Public ReadOnly Property Count As Integer
            Get
                Return Pages.Count
            End Get
        End Property

        Public Sub AddPage(pageNumber As Integer)
            Pages.Add(pageNumber)
        End Sub

        Public Sub Clear()
            Pages.Clear()
        End Sub
    End Class

    Public Class DocumentInfo
        Inherits EntryInfo

        Friend Sub New(data As EntryData, session As Session)
            MyBase.New(data, session)
        End Sub

        ''' <summary>A new page set holding every page of the document.</summary>
        Public ReadOnly Property AllPages As PageSet
            Get
                Dim pageSet As New PageSet()
                For pageNumber = 1 To Data.Pages.Count
                    pageSet.AddPage(pageNumber)
                Next
                Return pageSet
            End Get
        End Property

        Public Function GetPageInfos() As List(Of PageInfo)
            Return Data.Pages.Select(Function(text, index) New PageInfo(index + 1, text)).ToList()
        End Function

        ''' <summary>Adds a page holding the text after the last page; the host uses it to fill a document.</summary>
        Public Sub AppendPage(text As String)
            CheckNotLockedByOthers()
            Data.Pages.Add(text)
        End Sub

        Public Sub Lock(lockType As LockType)
            CheckNotLockedByOthers()
            Data.LockedBy = Session
        End Sub

        Public Sub Unlock()
            If Data.LockedBy Is Session Then Data.LockedBy = Nothing
        End Sub

        ''' <summary>Copies the pages in pageSet, in page order, into target from its page firstPage on.</summary>
        Public Sub CopyPagesTo(pageSet As PageSet, target As DocumentInfo, firstPage As Integer)
            target.CheckNotLockedByOthers()
            Dim copies = pageSet.Pages.Select(Function(pageNumber) Data.Pages(pageNumber - 1)).ToList()
            target.Data.Pages.InsertRange(firstPage - 1, copies)
        End Sub

        Private Sub CheckNotLockedByOthers()
            If Data.LockedBy IsNot Nothing AndAlso Data.LockedBy IsNot Session Then
                Throw New InvalidOperationException("The document is locked by another session.")
            End If
        End Sub
    End Class

    Public NotInheritable Class Entry
        Private Sub New()
        End Sub

        Public Shared Function GetEntryInfo(id As Integer, session As Session) As EntryInfo
            Dim data = session.Find(id)
            If data.Type = EntryType.Document Then Return New DocumentInfo(data, session)
            Return New FolderInfo(data, session)
        End Function
    End Class

    Public NotInheritable Class Document
        Private Sub New()
        End Sub

        ''' <summary>Creates an empty document in the folder and returns its id.</summary>
        Public Shared Function Create(folder As FolderInfo, name As String, nameOption As EntryNameOption, session As Session) As Integer
            Dim entries = session.Repository.Entries
            Dim siblings = entries.Values.Where(Function(e) e.Parent Is folder.Data).Select(Function(e) e.Name).ToList()
            Dim freeName As String = name
            Dim number As Integer = 1
            While siblings.Contains(freeName)
                number += 1
                freeName = name & " (" & number & ")"
            End While
            Dim data As New EntryData With {.Id = entries.Keys.Max() + 1, .Name = freeName, .Parent = folder.Data, .Type = EntryType.Document}
            entries.Add(data.Id, data)
            Return data.Id
        End Function

        Public Shared Function GetDocumentInfo(id As Integer, session As Session) As DocumentInfo
            Dim data = session.Find(id)
            If data.Type <> EntryType.Document Then Throw New ArgumentException("Entry " & id & " is not a document.")
            Return New DocumentInfo(data, session)
        End Function
    End Class

End Namespace
