' Splits a repository document into new documents at pages whose text matches a regular
' expression. Execute opens a connection, checks the license, deserializes the pattern settings
' and locks the source document. It then reads each page's text, tests it with RegexMatch and
' collects page numbers in a PageSet, using matching pages as separators according to PageOptions.
' MovePages copies each finished group into a new document in the source's parent folder. The new
' entries come back through EntryList, with Success and ReturnMessage reporting the outcome.
#Region " Namespace Imports "

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Security.Permissions
Imports System.Workflow.ComponentModel
Imports System.Workflow.ComponentModel.Compiler
Imports System.Workflow.Activities
Imports System.Workflow.Runtime
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Workflow.Activities.Custom
Imports Laserfiche.Workflow.Activity.Base
Imports Laserfiche.Workflow.ComponentModel
Imports Laserfiche.Workflow.ComponentModel.Compiler
Imports Laserfiche.Workflow.Designer.Base
Imports Laserfiche.Workflow.Activities.Custom.UI
Imports Laserfiche.RepositoryAccess
Imports LogicNP.CryptoLicensing
Imports System.Text.RegularExpressions
Imports System.IO

#End Region


Namespace DocumentSeparator
    Public Class DocumentSeparatorActivity
        Inherits Laserfiche.Custom.Activities.CustomSingleEntryActivity

#Region " Parameter Index Constants"
        Public Const pPatternText As Integer = 0
        Public Const pCaseSensitive As Integer = 1
        Public Const pMatchOptions As Integer = 2
        Public Const pTestInput As Integer = 3
#End Region

        Public Const pSeparatorChar As String = vbTab

#Region "EntryList Property and Accessor"
        Public Const pEntryListPropertyName As String = "EntryList"
        ''' <summary>
        ''' EntryList is stored through the workflow dependency-property system rather than a field,
        ''' and Execute assigns it only after every group has been copied.
        ''' </summary>
        Public Shared ReadOnly EntryListProperty As DependencyProperty = DependencyProperty.Register(pEntryListPropertyName, GetType(EntryInformationCollection), GetType(DocumentSeparatorActivity))

        Public Property EntryList() As EntryInformationCollection
            Get
                Return CType(GetValue(EntryListProperty), EntryInformationCollection)
            End Get
            Set(ByVal value As EntryInformationCollection)
                SetValue(EntryListProperty, value)
            End Set
        End Property
#End Region

        Private _newDocumentName As String = String.Empty
        ''' <summary>
        ''' Holds serialized text: Execute passes it through CStr and deserializes it into a
        ''' PatternMatchOptions, so the default empty string has to deserialize for Execute to
        ''' proceed.
        ''' </summary>
        Private _patternMatchOptions As Object = String.Empty
        ''' <summary>
        ''' Compared against the exact strings "remove", "keepfirst" and "keeplast". Any other value
        ''' matches no case, so a matching page is neither collected nor used to split.
        ''' </summary>
        Private _pageOptions As Object = "remove"

        ''' <summary>
        ''' Acts only for requests naming the licensing library. It loads that library from the
        ''' first embedded resource whose name ends with the dll name, and returns Nothing otherwise
        ''' so resolution continues as usual.
        ''' </summary>
        Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As [Assembly]
            If args.Name.Contains("LogicNP.CryptoLicensing") Then
                Dim files() As String = Assembly.GetExecutingAssembly().GetManifestResourceNames()
                Dim filename As String
                For Each filename In files
                    If filename.EndsWith("LogicNP.CryptoLicensing.dll") Then
                        Using resourceStream As IO.Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(filename)
                            Dim buf(CInt(resourceStream.Length)) As Byte
                            resourceStream.Read(buf, 0, buf.Length)
                            Return System.Reflection.Assembly.Load(buf)
                        End Using
                    End If
                Next
            End If
            Return Nothing
        End Function


        ''' <summary>
        ''' Runs before the class is first used, so the resolver is in place before Execute needs
        ''' the licensing types.
        ''' </summary>
        Shared Sub New()
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
        End Sub

        Public Property NewDocumentName() As String
            Get
                Return _newDocumentName
            End Get
            Set(ByVal value As String)
                _newDocumentName = value
            End Set
        End Property

        Public Property PatternMatchOptions() As Object
            Get
                Return _patternMatchOptions
            End Get
            Set(ByVal value As Object)
                _patternMatchOptions = value
            End Set
        End Property

        Public Property PageOptions() As Object
            Get
                Return _pageOptions
            End Get
            Set(ByVal value As Object)
                _pageOptions = value
            End Set
        End Property


#Region "Success Property and Accessor"
        Private _success As Boolean = False
        Public Property Success() As Boolean
            Get
                Return _success
            End Get
            Set(ByVal value As Boolean)
                _success = value
            End Set
        End Property

#End Region

#Region "ReturnMessage Property and Accessor"
        Private _returnMessage As String = String.Empty
        Public Property ReturnMessage() As String
            Get
                Return _returnMessage
            End Get
            Set(ByVal value As String)
                _returnMessage = value
            End Set
        End Property

#End Region

        Private _licenseDialog As Object = String.Empty
        Public Property LicenseDialog() As Object
            Get
                Return _licenseDialog
            End Get
            Set(ByVal value As Object)
                _licenseDialog = value
            End Set
        End Property

        Protected Overrides Function Execute(ByVal executionContext As ActivityExecutionContext) As ActivityExecutionStatus
            ' Both return paths leave through this Using block, so the wrapper is disposed whether
            ' the split succeeds or fails.
            Using connWrapper As Laserfiche.Custom.Activities.ConnectionWrapper = executionContext.OpenConnectionRA91()
                Dim connection As Session = connWrapper.Connection

                'get Entry from token Id
                Dim entryID As Integer = GetEntryInformation(executionContext).Id
                ' These calls sit outside the Try, so failures in license creation, entry lookup
                ' or deserialization escape Execute instead of setting Success to False.
                Dim curLicense As CryptoLicense = LicenseModule.CreateLicense()
                Dim sourceDoc As EntryInfo
                sourceDoc = Entry.GetEntryInfo(entryID, connection)
                Dim patternMatchOps As PatternMatchOptions = ObjectSerializer.Deserialize(Of PatternMatchOptions)(CStr(PatternMatchOptions))

                Try
                    ' The license is checked before the document is locked or any entry is
                    ' created.
                    If (curLicense.Status <> LicenseStatus.Valid) Then
                        Throw New Exception("This activity is not licensed or the evaluation period is over.")
                    End If

                    If (sourceDoc.EntryType <> EntryType.Document) Then
                        Throw New Exception("Bound entry must be a document.")
                    End If

                    ' docPages starts as all pages of the source and is cleared below, then reused
                    ' as the list of pages waiting to form the next document.
                    Dim docInfo As DocumentInfo = DirectCast(sourceDoc, DocumentInfo)
                    Dim parentFolder As FolderInfo = docInfo.GetParentFolder()
                    Dim docPages As PageSet = docInfo.AllPages
                    Dim newEntries As EntryInformationCollection = New EntryInformationCollection()
                    Dim sepPageFound As Boolean = False
                    Dim docName As String

                    If (curLicense.IsEvaluationLicense()) Then
                        TrackInformation("The evaluation license for this activity is: " & curLicense.Status.ToString)
                    End If

                    'resolve any variables in text and get document name
                    If NewDocumentName.Contains("%") Then
                        ' Token resolution runs only when the name contains a percent sign, and
                        ' the resolved name is reused for every new document.
                        docName = Me.ResolveTokensInText(executionContext, NewDocumentName)
                    Else
                        docName = NewDocumentName
                    End If

                    'lock the source document and clear its PageSet
                    docInfo.Lock(LockType.Exclusive)
                    ' The set must start empty because pages are added one at a time as the loop
                    ' decides where each belongs.
                    docPages.Clear()

                    Try
                        For Each docPage As PageInfo In docInfo.GetPageInfos
                            Dim pageText As String
                            Using pageReader As TextReader = docPage.ReadTextPagePart()
                                pageText = pageReader.ReadToEnd()
                            End Using
                            ' RegexMatch rethrows on a bad pattern. The Finally below unlocks the
                            ' document, and then the outer Catch records the error.
                            If RegexMatch(pageText, patternMatchOps) Then
                                Select Case (PageOptions)
                                    ' Separator pages are dropped. For pages 1 to 5 with page 3
                                    ' matching, the result is documents of pages 1-2 and 4-5.
                                    Case "remove"
                                        ' A separator with no pages before it (page 1, or right after
                                        ' another separator) creates no document.
                                        If docPages.Count > 0 Then
                                            newEntries.Add(MovePages(docName, docInfo, parentFolder, docPages, connection))
                                            docPages.Clear()
                                        End If
                                    ' A separator starts a new document. With pages 1 to 5 and
                                    ' pages 1 and 4 matching: page 1 opens the set, 2 and 3 join
                                    ' it, and page 4 emits 1-3 and opens a new set that ends as
                                    ' 4-5. The first separator never splits, so with page 3 as the
                                    ' first match, pages 1-3 stay together.
                                    Case "keepfirst"
                                        If sepPageFound Then
                                            newEntries.Add(MovePages(docName, docInfo, parentFolder, docPages, connection))
                                            docPages.Clear()
                                            docPages.AddPage(docPage.PageNumber)
                                        Else
                                            docPages.AddPage(docPage.PageNumber)
                                            sepPageFound = True
                                        End If
                                    ' A separator closes a document. For pages 1 to 5 with pages 2
                                    ' and 4 matching, this gives 1-2 and 3-4, and the loop's tail
                                    ' gives 5.
                                    Case "keeplast"
                                        docPages.AddPage(docPage.PageNumber)
                                        newEntries.Add(MovePages(docName, docInfo, parentFolder, docPages, connection))
                                        docPages.Clear()
                                End Select
                            Else
                                docPages.AddPage(docPage.PageNumber)
                            End If
                        Next

                        ' Pages after the last separator form the final document. A document with
                        ' no matching page becomes one new document holding all its pages.
                        If docPages.Count > 0 Then
                            newEntries.Add(MovePages(docName, docInfo, parentFolder, docPages, connection))
                        End If

                    Finally
                        ' The lock is released even when copying or matching throws.
                        docInfo.Unlock()
                    End Try
                    ' On failure EntryList is left unchanged, so callers should check Success
                    ' before using it.
                    EntryList = newEntries
                    ReturnMessage = ""
                    Success = True

                    curLicense.Dispose()
                    parentFolder.Dispose()
                    parentFolder = Nothing
                    docInfo.Dispose()
                    docInfo = Nothing
                    ' The session is closed here, inside the Using, before the wrapper itself is
                    ' disposed.
                    connection.Close()
                    connection = Nothing
                    docPages = Nothing

                Catch ex As Exception

                    ' Errors are reported through Success and ReturnMessage and tracked. Returning
                    ' Closed skips the base Execute that the normal path calls.
                    ReturnMessage = ex.Message
                    Success = False
                    TrackError(ex)
                    Return ActivityExecutionStatus.Closed

                End Try
            End Using
            Return MyBase.Execute(executionContext)
        End Function

        ''' <summary>
        ''' Creates an empty document with EntryNameOption.AutoRename in the given folder and copies
        ''' the listed pages into it. It returns an entry record built from the new document's path,
        ''' id, repository, server and Uuid.
        ''' </summary>
        Private Function MovePages(ByVal vDocName As String, _
        ByVal vSourceDoc As DocumentInfo, _
        ByVal vFolder As FolderInfo, _
        ByVal vPageSet As PageSet, _
        ByVal vSession As Session) As EntryInformation82
            ' Every group receives the same vDocName, so the create call has to cope with names
            ' that already exist in the folder.
            Dim vDocId As Integer = Document.Create(vFolder, vDocName, EntryNameOption.AutoRename, vSession)
            Dim newDoc As DocumentInfo = Document.GetDocumentInfo(vDocId, vSession)
            vSourceDoc.CopyPagesTo(vPageSet, newDoc, 1)
            Dim newDocEntry As EntryInformation82 = New EntryInformation82(newDoc.Path, newDoc.Id, newDoc.Session.Repository.Name, newDoc.Session.Repository.GetServer.Name, newDoc.Uuid)
            ' Only the DocumentInfo handle is disposed. The returned record holds plain values
            ' read before disposal.
            newDoc.Dispose()
            Return newDocEntry
        End Function

        ''' <summary>
        ''' The page matches when the text collected under the chosen MatchOptions mode is
        ''' non-empty: mode 0 takes the first match, mode 1 joins all matches and mode 2 joins all
        ''' matches with a newline after each. Any other mode leaves the text empty and returns
        ''' False.
        ''' </summary>
        Friend Shared Function RegexMatch(ByVal text As String, ByVal options As PatternMatchOptions) As Boolean
            Dim myRegexOptions As Integer = 0
            Dim returnMatch As String = ""
            Dim didMatch As Boolean = False
            Dim patternRegex As Regex

            Try
                ' Adding flags as integers works because each RegexOptions member is a distinct
                ' bit. Multiline makes ^ and $ match at each line of the page text.
                myRegexOptions += RegexOptions.Multiline

                If (options.CaseSenstive = False) Then
                    myRegexOptions += RegexOptions.IgnoreCase
                End If

                ' An invalid or null pattern throws here, and the Catch passes it on unchanged.
                patternRegex = New Regex(options.PatternText, myRegexOptions)

                Select Case options.MatchOptions
                    Case 0
                        ' Empty matches count as no match here: pattern "x*" on "abc" yields an
                        ' empty Value, so the result is False.
                        returnMatch = patternRegex.Match(text).Value
                    Case 1
                        Dim matches As MatchCollection = patternRegex.Matches(text)
                        For Each foundMatch As Match In matches
                            returnMatch += foundMatch.Value
                        Next
                        matches = Nothing
                    Case 2
                        Dim matches As MatchCollection = patternRegex.Matches(text)
                        For Each foundMatch As Match In matches
                            ' The appended newline makes empty matches count. Pattern "x*" on
                            ' "abc" gives four empty matches, four newlines and True, while modes
                            ' 0 and 1 would return False.
                            returnMatch += foundMatch.Value + Environment.NewLine
                        Next
                        matches = Nothing
                End Select

                If returnMatch.Length > 0 Then
                    didMatch = True
                Else
                    didMatch = False
                End If
            Catch ex As Exception
                ' An invalid pattern is an error for the caller, not a page that does not match.
                Throw
            End Try

            patternRegex = Nothing
            Return didMatch

        End Function

    End Class

End Namespace
