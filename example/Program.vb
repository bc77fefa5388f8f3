' The example host: does the workflow designer's part (design, rename-token) and the workflow
' server's part (run) for the Document Separator activity, on a workflow file.
Imports System.IO
Imports System.Workflow.ComponentModel
Imports System.Xml
Imports DocumentSeparator.DocumentSeparator
Imports DocumentSeparator.DocumentSeparator.DocumentSeparator
Imports Laserfiche.Custom.Activities
Imports Laserfiche.RepositoryAccess

Public Module Program

    Private Const Usage As String = "Usage: DocumentSeparatorHost design FILE | rename-token FILE OLD NEW | run FILE PAGE.txt..."

    <STAThread>
    Public Function Main(args As String()) As Integer
        ' With only one argument, verb stays empty, so even a valid verb alone falls through to
        ' the usage message; every verb needs at least a file.
        Dim verb As String = If(args.Length > 1, args(0), "")
        ' Argument counts: design takes exactly FILE, rename-token exactly FILE OLD NEW, and run
        ' FILE plus one or more page files, so "run x.xml" alone prints the usage.
        If verb = "design" AndAlso args.Length = 2 Then
            Design(args(1))
        ElseIf verb = "rename-token" AndAlso args.Length = 4 Then
            RenameToken(args(1), args(2), args(3))
        ElseIf verb = "run" AndAlso args.Length > 2 Then
            Return Run(args(1), args.Skip(2).ToArray())
        Else
            Console.Error.WriteLine(Usage)
            ' Exit codes: 2 for a bad command line, 1 from Run when the settings fail validation,
            ' and 0 otherwise.
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>A new proxy, with the settings of the workflow file when it exists.</summary>
    Public Function LoadWorkflow(file As String) As DocumentSeparatorActivityProxy
        Dim proxy As New DocumentSeparatorActivityProxy()
        If IO.File.Exists(file) Then
            ' ReadStartElement steps past the Activity root tag written by SaveWorkflow, so
            ' LoadProperties starts at the settings' own elements. A file whose root is not
            ' Activity throws an XmlException.
            Using reader = XmlReader.Create(file)
                reader.ReadStartElement("Activity")
                proxy.LoadProperties(reader)
            End Using
        End If
        ' A path that does not exist yet gives the proxy as constructed, so design on a new path
        ' starts from those values and creates the file when it saves.
        Return proxy
    End Function

    Public Sub SaveWorkflow(proxy As DocumentSeparatorActivityProxy, file As String)
        Using writer = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True})
            writer.WriteStartElement("Activity")
            proxy.SaveProperties(writer)
            writer.WriteEndElement()
        End Using
    End Sub

    Private Sub Design(file As String)
        ' The proxy is added to the workflow and the console handler is attached before
        ' Initialize, so a change raised while initializing is already printed.
        Dim proxy = LoadWorkflow(file)
        Dim workflow As New HostWorkflow()
        workflow.Add(proxy)
        AddHandler workflow.ActivityPropertyChanged, Sub(sender, e) Console.WriteLine("Changed: " & e.PropertyName)
        proxy.Initialize(workflow)
        ' Application.Run blocks until the pane is closed; only then are the settings validated
        ' and saved.
        Application.Run(New PropertyPane(proxy))
        proxy.Uninitialize(workflow)
        Dim errors = Validate(proxy)
        Console.WriteLine(If(errors.Count = 0, "No validation errors.", String.Join(Environment.NewLine, errors)))
        ' The file is written even when validation reported errors; Run later refuses such a file
        ' with exit code 1.
        SaveWorkflow(proxy, file)
        Console.WriteLine("Saved " & file)
    End Sub

    Private Sub RenameToken(file As String, oldName As String, newName As String)
        Dim proxy = LoadWorkflow(file)
        ' The report below looks only at NewDocumentName; the file is rewritten either way.
        Dim before As String = proxy.NewDocumentName
        proxy.RenameToken(oldName, newName)
        SaveWorkflow(proxy, file)
        If proxy.NewDocumentName = before Then
            Console.WriteLine("New Document Name has no %(" & oldName & "): nothing changed.")
        Else
            Console.WriteLine("New Document Name is now: " & proxy.NewDocumentName)
        End If
    End Sub

    Public Function Validate(proxy As DocumentSeparatorActivityProxy) As ValidationErrors
        ' An empty list after ValidateProperties means the settings passed.
        Dim errors As New ValidationErrors()
        proxy.ValidateProperties(errors)
        Return errors
    End Function

    Private Function Run(file As String, pageFiles As String()) As Integer
        Dim proxy = LoadWorkflow(file)
        Dim errors = Validate(proxy)
        If errors.Count > 0 Then
            Console.WriteLine(String.Join(Environment.NewLine, errors))
            Return 1
        End If
        ' Page files become pages 1, 2, ... in command-line order. For example, "run wf.xml a.txt
        ' b.txt" gives a two-page document.
        Dim result = RunOnNewDocument(proxy, pageFiles.Select(Function(f) IO.File.ReadAllText(f)))
        Dim activity = result.Activity
        Console.WriteLine("Status: " & result.Status.ToString())
        Console.WriteLine("Success: " & activity.Success.ToString())
        Console.WriteLine("ReturnMessage: " & activity.ReturnMessage)
        For Each message In result.Context.TrackingMessages
            Console.WriteLine("Tracked: " & message)
        Next
        ' EntryList is checked for Nothing before use.
        If activity.EntryList IsNot Nothing Then
            For Each entryInformation In activity.EntryList
                ' Each new entry is reopened by its id in the run's own session, since the
                ' in-memory repository lives only in that session.
                PrintPages("New entry " & entryInformation.Path, Document.GetDocumentInfo(entryInformation.Id, result.Session))
            Next
        End If
        ' The source document is printed last to show the pages that were left in it after the
        ' activity ran.
        PrintPages("Left in source " & result.Source.Path, result.Source)
        Return 0
    End Function

    Private Sub PrintPages(title As String, document As DocumentInfo)
        Console.WriteLine(title)
        For Each page In document.GetPageInfos()
            ' The page text is trimmed so that each page prints on one line after its number.
            Console.WriteLine("  page " & page.PageNumber & ": " & page.ReadTextPagePart().ReadToEnd().Trim())
        Next
    End Sub

    ''' <summary>
    ''' The server's part: a repository holding a document with the given page texts, the proxy's
    ''' settings published to a new activity, and the workflow started on that document.
    ''' </summary>
    Public Function RunOnNewDocument(proxy As DocumentSeparatorActivityProxy, pageTexts As IEnumerable(Of String)) As WorkflowRun
        Const documentName As String = "Scanned Batch"
        Dim result As New WorkflowRun()
        ' Entry 1 is the root folder that every Repository starts with.
        Dim root = CType(Entry.GetEntryInfo(1, result.Session), FolderInfo)
        ' Each WorkflowRun brings its own new repository, so the root folder is empty. AutoRename
        ' therefore never has to rename here, and the document is always named "Scanned Batch".
        result.Source = Document.GetDocumentInfo(Document.Create(root, documentName, EntryNameOption.AutoRename, result.Session), result.Session)
        For Each pageText In pageTexts
            result.Source.AppendPage(pageText)
        Next
        ' The publisher creates the activity type named by the proxy's ActivityTypeAttribute, then
        ' sets each published setting on it by reflection.
        result.Activity = CType(New ActivityPublisher().CreateActivity(proxy), DocumentSeparatorActivity)
        Dim repository = result.Session.Repository
        Dim source = result.Source
        ' The source document becomes the starting entry. An activity that has no bound
        ' EntryInformation works on this entry.
        result.Context = New ActivityExecutionContext(repository, New EntryInformation82(source.Path, source.Id, repository.Name, repository.GetServer().Name, source.Uuid))
        ' The token is set from the constant rather than from the entry. The two agree only
        ' because the new repository never forces a rename.
        result.Context.Tokens("Entry Name") = documentName
        result.Status = result.Context.ExecuteActivity(result.Activity)
        Return result
    End Function

End Module

Public Class WorkflowRun
    ''' <summary>
    ''' The field initializer gives each run a fresh in-memory repository and session, so runs share
    ''' no documents.
    ''' </summary>
    Public ReadOnly Session As New Session(New Repository("Repository", "localhost"))
    Public Source As DocumentInfo
    Public Activity As DocumentSeparatorActivity
    Public Context As ActivityExecutionContext
    Public Status As ActivityExecutionStatus
End Class
