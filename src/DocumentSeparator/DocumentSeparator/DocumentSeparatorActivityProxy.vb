' Holds the designer-side settings for a workflow activity that splits a document's pages wherever
' a text pattern matches, linked by the ActivityType attribute to DocumentSeparatorActivity. Six
' values live in private fields and reach the Laserfiche proxy contract through several paths:
' by-name access (GetPropertyNames, GetProperty, SetProperty), Publish onto the runtime activity,
' XML persistence (ReadProperties, WriteProperties), and designer validation. The name constants
' tie these paths together, so a new property has to be added to each of them. Each setter raises
' OnPropertyChanged only when the value really changes, and Initialize and Uninitialize attach and
' detach a workflow event handler as a pair.
Imports System.Xml
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.Workflow.ComponentModel

Namespace DocumentSeparator.DocumentSeparator

''' <summary>
''' These attributes place the activity in the designer under the given display name and category,
''' make EntryList the default property, and tie this proxy to DocumentSeparatorActivity. The icon
''' is loaded from a fixed absolute path.
''' </summary>
<System.ComponentModel.DisplayName("Document Separator"), System.ComponentModel.Category("Altador Toolkit"), System.ComponentModel.Description("Custom workflow activity to separate document pages based on a text pattern match.  Version 9.0.9  Copyright 2016 Altador LLC"), System.ComponentModel.DefaultProperty("EntryList"),
ActivityType(GetType(DocumentSeparatorActivity)),
ActivityImage("C:\Altador\Toolkit\DocumentSeparator\DocumentSeparator.ico", True)>
Public Class DocumentSeparatorActivityProxy
    Inherits CustomSingleEntryActivityProxy
    Implements IWorkflowNotifyTarget

    ''' <summary>
    ''' Each constant is the single key for one property in GetProperty, SetProperty, Publish,
    ''' serialization, validation and change notification. WriteProperties and ReadProperties both
    ''' pass it to PropertySerializer, so the two must keep using the same string.
    ''' </summary>
    Protected Const NewDocumentNamePropertyName As String = "NewDocumentName"
    Protected Const PatternMatchOptionsPropertyName As String = "PatternMatchOptions"
    Protected Const PageOptionsPropertyName As String = "PageOptions"
    Protected Const SuccessPropertyName As String = "Success"
    Protected Const ReturnMessagePropertyName As String = "ReturnMessage"
    Protected Const LicenseDialogPropertyName As String = "LicenseDialog"

    Private _NewDocumentName As String
    ''' <summary>
    ''' Typed Object, but ValidateProperty_PatternMatchOptions converts it with CStr and
    ''' deserializes it into a PatternMatchOptions object, so it is expected to hold that serialized
    ''' text.
    ''' </summary>
    Private _PatternMatchOptions As Object
    Private _PageOptions As Object
    Private _Success As Boolean
    Private _ReturnMessage As String
    Private _LicenseDialog As Object

    ''' <summary>
    ''' These are the defaults of a newly dropped activity: page handling starts as "remove", and
    ''' NewDocumentName starts empty, so validation flags it until the user fills it in.
    ''' </summary>
    Public Sub New()
        _NewDocumentName = String.Empty
        _PatternMatchOptions = String.Empty
        _PageOptions = "remove"
        _Success = False
        _ReturnMessage = String.Empty
        _LicenseDialog = Nothing
    End Sub

    <System.ComponentModel.DisplayName("New Document Name"),
    Textbox(True),
    SortIndex(12)>
    Public Property NewDocumentName() As String
        Get
            Return _NewDocumentName
        End Get
        Set(value As String)
            ' Object.Equals copes with Nothing on either side. Assigning the current value again
            ' raises no change, so setting "Invoice" twice produces one notification, not two.
            If Not Object.Equals(_NewDocumentName, value) Then
                Dim oldValue = _NewDocumentName
                _NewDocumentName = value
                OnPropertyChanged(NewDocumentNamePropertyName, oldValue, value)
            End If
        End Set
    End Property
	
    ''' <summary>
    ''' The value is edited through PatternMatchControl rather than a plain text box, and SortIndex
    ''' orders it among the other properties in the designer.
    ''' </summary>
    <System.ComponentModel.DisplayName("Pattern Match"),
    CustomEditControl(GetType(PatternMatchControl)),
    SortIndex(14)>
    Public Property PatternMatchOptions() As Object
        Get
            Return _PatternMatchOptions
        End Get
        Set(value As Object)
            If Not Object.Equals(_PatternMatchOptions, value) Then
                Dim oldValue = _PatternMatchOptions
                _PatternMatchOptions = value
                OnPropertyChanged(PatternMatchOptionsPropertyName, oldValue, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Edited through PageOptionsControl; the constructor default "remove" is what Publish sends
    ''' when the user never opens this editor.
    ''' </summary>
    <System.ComponentModel.DisplayName("Separator Page Options"),
    CustomEditControl(GetType(PageOptionsControl)),
    SortIndex(16)>
    Public Property PageOptions() As Object
        Get
            Return _PageOptions
        End Get
        Set(value As Object)
            If Not Object.Equals(_PageOptions, value) Then
                Dim oldValue = _PageOptions
                _PageOptions = value
                OnPropertyChanged(PageOptionsPropertyName, oldValue, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Shown only so the LicenseControl editor appears in the designer. Like the other properties,
    ''' its value is still published and serialized.
    ''' </summary>
    <System.ComponentModel.DisplayName("License Dialog"),
     SortIndex(18),
     CustomEditControl(GetType(LicenseControl))>
    Public Property LicenseDialog() As Object
        Get
            Return _LicenseDialog
        End Get
        Set(value As Object)
            If Not Object.Equals(_LicenseDialog, value) Then
                Dim oldValue = _LicenseDialog
                _LicenseDialog = value
                OnPropertyChanged(LicenseDialogPropertyName, oldValue, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides Success from the property grid, while AdvertiseToken offers it under
    ''' the token name "Success" for later steps of the workflow.
    ''' </summary>
    <System.ComponentModel.Browsable(False),
    AdvertiseToken("Success"),
     SortIndex(20),
    System.ComponentModel.DisplayName("Success"),
    Checkbox("Check this box")>
    Public Property Success() As Boolean
        Get
            Return _Success
        End Get
        Set(value As Boolean)
            ' Boolean is a value type, so the instance Equals is enough here and no Nothing check
            ' is needed.
            If Not _Success.Equals(value) Then
                Dim oldValue = _Success
                _Success = value
                OnPropertyChanged(SuccessPropertyName, oldValue, value)
            End If
        End Set
    End Property

	
    ''' <summary>
    ''' Hidden from the property grid like Success and advertised as the "Return Message" token.
    ''' </summary>
    <AdvertiseToken("Return Message"), SortIndex(22),
    System.ComponentModel.DisplayName("Return Message"),
    Textbox(False),
    System.ComponentModel.Browsable(False)>
    Public Property ReturnMessage() As String
        Get
            Return _ReturnMessage
        End Get
        Set(value As String)
            If Not Object.Equals(_ReturnMessage, value) Then
                Dim oldValue = _ReturnMessage
                _ReturnMessage = value
                OnPropertyChanged(ReturnMessagePropertyName, oldValue, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the base member of the same name. The getter always returns Nothing, and
    ''' Browsable(False) keeps the property out of the grid, while AdvertiseBinding still exposes
    ''' it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <AdvertiseBinding(True), SortIndex(24), System.ComponentModel.DisplayName("Entry List")>
    Public Shadows ReadOnly Property EntryList() As EntryInformationCollection
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Overridden only to attach the binding and editor attributes; the value is still stored by
    ''' the base class.
    ''' </summary>
    <AllowBinding(True),
     SortIndex(80),
     UseDefaultEntrySelectionEditControlAttribute>
    <System.ComponentModel.DisplayName("Entry")>
    Public Overrides Property EntryInformation() As EntryInformation82
        Get
            Return MyBase.EntryInformation
        End Get
        Set(value As EntryInformation82)
            MyBase.EntryInformation = value
        End Set
    End Property

	
    ''' <summary>
    ''' The IWorkflowNotifyTarget callbacks do nothing here. They are Overridable, so a subclass can
    ''' react to activities being added, moved, removed, copied or updated.
    ''' </summary>
    Public Overridable Sub OnActivityAdded(workflow As IWorkflow, activity As IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityAdded
    End Sub

    Public Overridable Sub OnActivityMoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityMoved
    End Sub

    Public Overridable Sub OnActivityRemoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityRemoved
    End Sub

    Public Overridable Sub OnActivityCopied(workflow As IWorkflow, source As IActivityProxyEx, copy As IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityCopied
    End Sub

    Public Overridable Sub OnActivityUpdated(workflow As IWorkflow, activity As IActivityProxyEx, reason As String) Implements IWorkflowNotifyTarget.OnActivityUpdated
    End Sub

    ''' <summary>
    ''' The base class handles its own properties first, and then NewDocumentName, the only property
    ''' here that gets token rewriting, is updated to use the renamed token.
    ''' </summary>
    Protected Overrides Sub OnTokenRenamed(oldName As String, newName As String, source As Object, part As String, data As Object)
        MyBase.OnTokenRenamed(oldName, newName, source, part, data)

        Dim newValue As String = Nothing
        Dim changed As Boolean = False

        ' TryUpdateNameOfTokens reports whether the text referred to the old token and returns the
        ' rewritten text. Assigning it through the setter raises the change notification, and the
        ' refresh redraws the value in the designer.
        If Me.TryUpdateNameOfTokens(Me.NewDocumentName, oldName, newName, part, data, newValue) Then
            Me.NewDocumentName = newValue
            Me.NotifyPropertyRefresh(NewDocumentNamePropertyName, False, True, True)
            changed = True
        End If

        ' The activity summary is rebuilt only when a reference actually changed, which avoids
        ' needless redraws on unrelated renames.
        If changed Then
            RefreshActivitySummary()
        End If
    End Sub

    ''' <summary>
    ''' The handler added here must be removed in Uninitialize with the same AddressOf target;
    ''' otherwise the workflow keeps a reference to this proxy after it is detached.
    ''' </summary>
    Public Overrides Sub Initialize(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow)
        MyBase.Initialize(workflow)
        If Not Object.Equals(workflow, Nothing) Then
            AddHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
        End If
    End Sub

    Public Overrides Sub Uninitialize(ByVal workflow As Laserfiche.Workflow.ComponentModel.IWorkflow)
        MyBase.Uninitialize(workflow)
        If Not Object.Equals(workflow, Nothing) Then
            RemoveHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
        End If
    End Sub

    ''' <summary>
    ''' Base names come first, then the six local ones. A property left out here is invisible to
    ''' name-based access even if GetProperty handles it.
    ''' </summary>
    Public Overrides Function GetPropertyNames() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim propertyNames As New List(Of String)(MyBase.GetPropertyNames())
        propertyNames.Add(NewDocumentNamePropertyName)
        propertyNames.Add(PatternMatchOptionsPropertyName)
        propertyNames.Add(PageOptionsPropertyName)
        propertyNames.Add(SuccessPropertyName)
        propertyNames.Add(ReturnMessagePropertyName)
        propertyNames.Add(LicenseDialogPropertyName)
        Return propertyNames.AsReadOnly()
    End Function

    ''' <summary>
    ''' Each name is tested in turn, and any unmatched name falls through to the base class. Boolean
    ''' and String values come back boxed as Object.
    ''' </summary>
    Public Overrides Function GetProperty(ByVal propertyName As String) As Object
        If propertyName = NewDocumentNamePropertyName Then
            Return NewDocumentName
        ElseIf propertyName = PatternMatchOptionsPropertyName Then
            Return Me.PatternMatchOptions
        ElseIf propertyName = PageOptionsPropertyName Then
            Return PageOptions
        ElseIf propertyName = SuccessPropertyName Then
            Return Success
        ElseIf propertyName = ReturnMessagePropertyName Then
            Return ReturnMessage
        ElseIf propertyName = LicenseDialogPropertyName Then
            Return Me.LicenseDialog
        End If
        Return MyBase.GetProperty(propertyName)
    End Function

    ''' <summary>
    ''' CStr turns Nothing into Nothing and CBool turns Nothing into False, while text such as "abc"
    ''' makes CBool throw. Returning True tells the caller that this class handled the name.
    ''' </summary>
    Public Overrides Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
        If propertyName = NewDocumentNamePropertyName Then
            NewDocumentName = CStr(value)
            Return True
        ElseIf propertyName = PatternMatchOptionsPropertyName Then
            Me.PatternMatchOptions = value
            Return True
        ElseIf propertyName = PageOptionsPropertyName Then
            PageOptions = value
            Return True

        ElseIf propertyName = SuccessPropertyName Then
            Success = CBool(value)
            Return True
        ElseIf propertyName = ReturnMessagePropertyName Then
            ReturnMessage = CStr(value)
            Return True
        ElseIf propertyName = LicenseDialogPropertyName Then
            Me.LicenseDialog = value
            Return True
        End If
        Return MyBase.SetProperty(propertyName, value)
    End Function

    ''' <summary>
    ''' After the base values are published, each local value is assigned to the runtime activity's
    ''' property of the same name.
    ''' </summary>
    Public Overrides Sub Publish(ByVal publisher As Laserfiche.Workflow.ComponentModel.IWorkflowProxyPublisher)
        MyBase.Publish(publisher)
        publisher.AssignToProperty(Me, NewDocumentNamePropertyName, NewDocumentName)
        publisher.AssignToProperty(Me, PatternMatchOptionsPropertyName, Me.PatternMatchOptions)
        publisher.AssignToProperty(Me, PageOptionsPropertyName, PageOptions)
        publisher.AssignToProperty(Me, SuccessPropertyName, Success)
        publisher.AssignToProperty(Me, ReturnMessagePropertyName, ReturnMessage)
        publisher.AssignToProperty(Me, LicenseDialogPropertyName, Me.LicenseDialog)
    End Sub

    ''' <summary>
    ''' Values are read by name after the base properties. Each assignment goes through a setter, so
    ''' loading raises OnPropertyChanged for every value that differs from the constructor default.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal reader As System.Xml.XmlReader)
        MyBase.ReadProperties(reader)
        NewDocumentName = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of String)(reader, NewDocumentNamePropertyName)
        Me.PatternMatchOptions = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of Object)(reader, PatternMatchOptionsPropertyName)
        PageOptions = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of Object)(reader, PageOptionsPropertyName)
        Success = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of Boolean)(reader, SuccessPropertyName)
        ReturnMessage = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of String)(reader, ReturnMessagePropertyName)
        Me.LicenseDialog = Laserfiche.Workflow.ComponentModel.PropertySerializer.Deserialize(Of Object)(reader, LicenseDialogPropertyName)
    End Sub

    ''' <summary>
    ''' Writes the same six keys that ReadProperties reads, after the base properties.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteProperties(writer)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of String)(NewDocumentName, writer, NewDocumentNamePropertyName)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of Object)(Me.PatternMatchOptions, writer, PatternMatchOptionsPropertyName)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of Object)(PageOptions, writer, PageOptionsPropertyName)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of Boolean)(Success, writer, SuccessPropertyName)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of String)(ReturnMessage, writer, ReturnMessagePropertyName)
        Laserfiche.Workflow.ComponentModel.PropertySerializer.Serialize(Of Object)(Me.LicenseDialog, writer, LicenseDialogPropertyName)
    End Sub


    ''' <summary>
    ''' Each property name goes to its own hook. Only the hooks for NewDocumentName and
    ''' PatternMatchOptions add errors; the others are empty Overridable extension points.
    ''' </summary>
    Protected Overrides Sub ValidateProperty(ByVal propertyName As String, ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
        MyBase.ValidateProperty(propertyName, collection)
        If propertyName = NewDocumentNamePropertyName Then
            ValidateProperty_NewDocumentName(collection)
        End If
        If propertyName = PatternMatchOptionsPropertyName Then
            ValidateProperty_PatternMatchOptions(collection)
        End If

        If propertyName = PageOptionsPropertyName Then
            ValidateProperty_PageOptions(collection)
        End If

        If propertyName = SuccessPropertyName Then
            ValidateProperty_Success(collection)
        End If
        If propertyName = ReturnMessagePropertyName Then
            ValidateProperty_ReturnMessage(collection)
        End If
        If propertyName = LicenseDialogPropertyName Then
            ValidateProperty_LicenseDialog(collection)
        End If
    End Sub

    Protected Overridable Sub ValidateProperty_NewDocumentName(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
        ' IsNullOrEmpty catches both Nothing and "", but a name made only of spaces passes.
        If String.IsNullOrEmpty(NewDocumentName) Then
            collection.AddError("The new document name must be specified.")
        End If
    End Sub


    Protected Overridable Sub ValidateProperty_PatternMatchOptions(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
        ' The stored text is deserialized on every validation, and the error is reported whenever
        ' the resulting PatternText is Nothing or empty.
        Dim patternMatchOps As PatternMatchOptions = ObjectSerializer.Deserialize(Of PatternMatchOptions)(CStr(Me.PatternMatchOptions))

        If String.IsNullOrEmpty(patternMatchOps.PatternText) Then
            collection.AddError("The pattern matching options are not set.")
        End If

    End Sub

    Protected Overridable Sub ValidateProperty_PageOptions(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
    End Sub


    Protected Overridable Sub ValidateProperty_Success(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_ReturnMessage(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_LicenseDialog(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
    End Sub

    ''' <summary>
    ''' Subscribed in Initialize, but the body is empty, so changes to other activities have no
    ''' effect here.
    ''' </summary>
    Private Sub Workflow_ActivityPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
    End Sub

End Class

End Namespace
