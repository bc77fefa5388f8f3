' Stand-in for the workflow SDK's Laserfiche.Custom.Activities: the run-time base of a custom
' single-entry activity, its repository connection, and the designer-side proxy base.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Workflow.ComponentModel
Imports System.Xml
Imports Laserfiche.ComponentModel
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Workflow.ComponentModel

Namespace Laserfiche.Custom.Activities

    Public Class EntryInformation82
        Public ReadOnly Property Path As String
        Public ReadOnly Property Id As Integer
        Public ReadOnly Property RepositoryName As String
        Public ReadOnly Property ServerName As String
        Public ReadOnly Property Uuid As String

        Public Sub New(path As String, id As Integer, repositoryName As String, serverName As String, uuid As String)
            Me.Path = path
            Me.Id = id
            Me.RepositoryName = repositoryName
            Me.ServerName = serverName
            Me.Uuid = uuid
        End Sub
    End Class

    Public Class EntryInformationCollection
        Inherits ObjectModel.Collection(Of EntryInformation82)
    End Class

    ''' <summary>A connection the activity opened; disposing it closes the session.</summary>
    Public Class ConnectionWrapper
        Implements IDisposable

        Public ReadOnly Property Connection As Session

        Public Sub New(connection As Session)
            Me.Connection = connection
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Close()
        End Sub
    End Class

    Public Module ActivityExecutionContextExtensions
        <Extension()>
        Public Function OpenConnectionRA91(executionContext As ActivityExecutionContext) As ConnectionWrapper
            Return New ConnectionWrapper(New Session(executionContext.Repository))
        End Function
    End Module

    Public Class CustomSingleEntryActivity
        Inherits Activity

        ''' <summary>The entry the activity is bound to; Nothing means the starting entry.</summary>
        Public Property EntryInformation As EntryInformation82

        Protected Function GetEntryInformation(executionContext As ActivityExecutionContext) As EntryInformation82
            Return If(EntryInformation, executionContext.StartingEntry)
        End Function

        Protected Function ResolveTokensInText(executionContext As ActivityExecutionContext, text As String) As String
            ' This stub treats everything between the parentheses as the token name, so a token
            ' written with a #...# modifier finds no value and resolves to an empty string. The
            ' workflow SDK instead applies such modifiers to the token's value.
            Return Regex.Replace(text, "%\(([^)]*)\)",
                Function(m)
                    Dim value As String = Nothing
                    executionContext.Tokens.TryGetValue(m.Groups(1).Value, value)
                    Return If(value, String.Empty)
                End Function)
        End Function

        Protected Sub TrackInformation(message As String)
            Context.TrackingMessages.Add("Information: " & message)
        End Sub

        Protected Sub TrackError(exception As Exception)
            Context.TrackingMessages.Add("Error: " & exception.Message)
        End Sub
    End Class

    ''' <summary>
    ''' The designer's view of an activity: its settings by name, their validation, their storage in
    ''' the workflow file and their hand-over to the run-time activity.
    ''' </summary>
    Public Class CustomSingleEntryActivityProxy
        Protected Const EntryInformationPropertyName As String = "EntryInformation"

        Private _entryInformation As EntryInformation82

        ''' <summary>Raised with a PropertyValueChangedEventArgs for each change OnPropertyChanged reports.</summary>
        Public Event PropertyChanged As PropertyChangedEventHandler

        Public Overridable Property EntryInformation As EntryInformation82
            Get
                Return _entryInformation
            End Get
            Set(value As EntryInformation82)
                If Not Object.Equals(_entryInformation, value) Then
                    Dim oldValue = _entryInformation
                    _entryInformation = value
                    OnPropertyChanged(EntryInformationPropertyName, oldValue, value)
                End If
            End Set
        End Property

        Protected Overridable Sub OnPropertyChanged(propertyName As String, oldValue As Object, newValue As Object)
            RaiseEvent PropertyChanged(Me, New PropertyValueChangedEventArgs(propertyName, oldValue, newValue))
        End Sub

        Public Overridable Sub Initialize(workflow As IWorkflow)
        End Sub

        Public Overridable Sub Uninitialize(workflow As IWorkflow)
        End Sub

        Public Overridable Function GetPropertyNames() As ObjectModel.ReadOnlyCollection(Of String)
            Return New List(Of String) From {EntryInformationPropertyName}.AsReadOnly()
        End Function

        Public Overridable Function GetProperty(propertyName As String) As Object
            If propertyName = EntryInformationPropertyName Then Return EntryInformation
            Throw New ArgumentException("Unknown property: " & propertyName)
        End Function

        Public Overridable Function SetProperty(propertyName As String, value As Object) As Boolean
            If propertyName <> EntryInformationPropertyName Then Return False
            EntryInformation = CType(value, EntryInformation82)
            Return True
        End Function

        Public Overridable Sub Publish(publisher As IWorkflowProxyPublisher)
            publisher.AssignToProperty(Me, EntryInformationPropertyName, EntryInformation)
        End Sub

        ''' <summary>The bound entry is chosen anew in each designer session, so it is not stored.</summary>
        Protected Overridable Sub ReadProperties(reader As XmlReader)
        End Sub

        Protected Overridable Sub WriteProperties(writer As XmlWriter)
        End Sub

        Protected Overridable Sub ValidateProperty(propertyName As String, collection As IValidationErrorCollection)
        End Sub

        Protected Overridable Sub OnTokenRenamed(oldName As String, newName As String, source As Object, part As String, data As Object)
        End Sub

        ''' <summary>Rewrites each %(oldName...) in text to %(newName...); True when the text changed.</summary>
        Protected Function TryUpdateNameOfTokens(text As String, oldName As String, newName As String, part As String, data As Object, ByRef newValue As String) As Boolean
            If String.IsNullOrEmpty(text) Then Return False
            newValue = Regex.Replace(text, "%\(" & Regex.Escape(oldName) & "(?=[)#])", "%(" & newName.Replace("$", "$$"))
            Return newValue <> text
        End Function

        ''' <summary>The designer repaints the named setting and the activity's summary; this host has no
        ''' painted summary, so these do nothing.</summary>
        Protected Sub NotifyPropertyRefresh(propertyName As String, refreshValue As Boolean, refreshAttributes As Boolean, refreshChildren As Boolean)
        End Sub

        Protected Sub RefreshActivitySummary()
        End Sub

        ' The calls through which a host reaches the protected members.
        Public Sub ValidateProperties(collection As IValidationErrorCollection)
            For Each propertyName In GetPropertyNames()
                ValidateProperty(propertyName, collection)
            Next
        End Sub

        Public Sub SaveProperties(writer As XmlWriter)
            WriteProperties(writer)
        End Sub

        Public Sub LoadProperties(reader As XmlReader)
            ReadProperties(reader)
        End Sub

        Public Sub RenameToken(oldName As String, newName As String)
            OnTokenRenamed(oldName, newName, Nothing, Nothing, Nothing)
        End Sub
    End Class

End Namespace

Namespace Laserfiche.Custom.Activities.Design

    <AttributeUsage(AttributeTargets.Class)>
    Public Class ActivityTypeAttribute
        Inherits Attribute
        Public ReadOnly Property ActivityType As Type
        Public Sub New(activityType As Type)
            Me.ActivityType = activityType
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class ActivityImageAttribute
        Inherits Attribute
        Public ReadOnly Property Path As String
        Public ReadOnly Property IsFile As Boolean
        Public Sub New(path As String, isFile As Boolean)
            Me.Path = path
            Me.IsFile = isFile
        End Sub
    End Class

    Public Class TextboxAttribute
        Inherits Attribute
        Public ReadOnly Property Editable As Boolean
        Public Sub New(editable As Boolean)
            Me.Editable = editable
        End Sub
    End Class

    Public Class CheckboxAttribute
        Inherits Attribute
        Public ReadOnly Property Text As String
        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class SortIndexAttribute
        Inherits Attribute
        Public ReadOnly Property Index As Integer
        Public Sub New(index As Integer)
            Me.Index = index
        End Sub
    End Class

    Public Class CustomEditControlAttribute
        Inherits Attribute
        Public ReadOnly Property ControlType As Type
        Public Sub New(controlType As Type)
            Me.ControlType = controlType
        End Sub
    End Class

    Public Class AdvertiseTokenAttribute
        Inherits Attribute
        Public ReadOnly Property TokenName As String
        Public Sub New(tokenName As String)
            Me.TokenName = tokenName
        End Sub
    End Class

    Public Class AdvertiseBindingAttribute
        Inherits Attribute
        Public ReadOnly Property Advertise As Boolean
        Public Sub New(advertise As Boolean)
            Me.Advertise = advertise
        End Sub
    End Class

    Public Class AllowBindingAttribute
        Inherits Attribute
        Public ReadOnly Property Allow As Boolean
        Public Sub New(allow As Boolean)
            Me.Allow = allow
        End Sub
    End Class

    Public Class UseDefaultEntrySelectionEditControlAttribute
        Inherits Attribute
    End Class

End Namespace
