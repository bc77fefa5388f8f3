' Stand-in for System.Workflow.ComponentModel (Windows Workflow Foundation 3), whose Mono assembly is
' empty: dependency properties, the activity base and the context the workflow server runs it in.
Imports Laserfiche.Custom.Activities
Imports Laserfiche.RepositoryAccess

Namespace System.Workflow.ComponentModel

    Public Enum ActivityExecutionStatus
        Initialized
        Executing
        Closed
    End Enum

    Public NotInheritable Class DependencyProperty
        Public ReadOnly Property Name As String
        Public ReadOnly Property PropertyType As Type
        Public ReadOnly Property OwnerType As Type

        Private Sub New(name As String, propertyType As Type, ownerType As Type)
            Me.Name = name
            Me.PropertyType = propertyType
            Me.OwnerType = ownerType
        End Sub

        Public Shared Function Register(name As String, propertyType As Type, ownerType As Type) As DependencyProperty
            Return New DependencyProperty(name, propertyType, ownerType)
        End Function
    End Class

    Public Class Activity
        Private ReadOnly values As New Dictionary(Of DependencyProperty, Object)

        ''' <summary>The context of the current run, set by ActivityExecutionContext.ExecuteActivity.</summary>
        Friend Context As ActivityExecutionContext

        Public Function GetValue(dependencyProperty As DependencyProperty) As Object
            Dim value As Object = Nothing
            values.TryGetValue(dependencyProperty, value)
            Return value
        End Function

        Public Sub SetValue(dependencyProperty As DependencyProperty, value As Object)
            values(dependencyProperty) = value
        End Sub

        Protected Friend Overridable Function Execute(executionContext As ActivityExecutionContext) As ActivityExecutionStatus
            Return ActivityExecutionStatus.Closed
        End Function
    End Class

    ''' <summary>
    ''' What the workflow server hands a running activity: the repository, the entry the workflow
    ''' started on, the workflow's token values, and the tracking messages the activity records.
    ''' </summary>
    Public Class ActivityExecutionContext
        Public ReadOnly Property Repository As Repository
        Public ReadOnly Property StartingEntry As EntryInformation82
        Public ReadOnly Property Tokens As New Dictionary(Of String, String)
        Public ReadOnly Property TrackingMessages As New List(Of String)

        Public Sub New(repository As Repository, startingEntry As EntryInformation82)
            Me.Repository = repository
            Me.StartingEntry = startingEntry
        End Sub

        Public Function ExecuteActivity(activity As Activity) As ActivityExecutionStatus
            activity.Context = Me
            Return activity.Execute(Me)
        End Function
    End Class

End Namespace
