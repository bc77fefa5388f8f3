' The example host's side of the workflow SDK's interfaces, and the designer's property pane.
Imports System.Reflection
Imports System.Workflow.ComponentModel
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow.ComponentModel

''' <summary>The workflow being designed: it passes on each change its activities report.</summary>
Public Class HostWorkflow
    Implements IWorkflow

    Public Event ActivityPropertyChanged As PropertyChangedEventHandler Implements IWorkflow.ActivityPropertyChanged

    Public Sub Add(proxy As CustomSingleEntryActivityProxy)
        AddHandler proxy.PropertyChanged, Sub(sender, e) RaiseEvent ActivityPropertyChanged(sender, e)
    End Sub
End Class

Public Class ValidationErrors
    Inherits List(Of String)
    Implements IValidationErrorCollection

    Public Sub AddError(message As String) Implements IValidationErrorCollection.AddError
        Add(message)
    End Sub
End Class

''' <summary>The server's publisher: creates the proxy's activity and gives it each setting.</summary>
Public Class ActivityPublisher
    Implements IWorkflowProxyPublisher

    Private activity As Activity

    Public Function CreateActivity(proxy As CustomSingleEntryActivityProxy) As Activity
        activity = CType(Activator.CreateInstance(proxy.GetType().GetCustomAttribute(Of ActivityTypeAttribute)().ActivityType), Activity)
        proxy.Publish(Me)
        Return activity
    End Function

    Public Sub AssignToProperty(proxy As Object, propertyName As String, value As Object) Implements IWorkflowProxyPublisher.AssignToProperty
        activity.GetType().GetProperty(propertyName).SetValue(activity, value)
    End Sub
End Class

''' <summary>
''' The designer's property pane: a row for each browsable setting that has an editor, in SortIndex
''' order, whose edits go back to the proxy through SetProperty.
''' </summary>
Public Class PropertyPane
    Inherits Form

    ''' <summary>The editor of each setting, by setting name.</summary>
    Public ReadOnly Editors As New Dictionary(Of String, Control)

    Public Sub New(proxy As CustomSingleEntryActivityProxy)
        Text = "Document Separator properties"
        Size = New Drawing.Size(480, 420)
        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        Dim settings = From setting In proxy.GetType().GetProperties()
                       Where If(setting.GetCustomAttribute(Of BrowsableAttribute)()?.Browsable, True) AndAlso
                             (setting.IsDefined(GetType(TextboxAttribute)) OrElse setting.IsDefined(GetType(CustomEditControlAttribute)))
                       Order By setting.GetCustomAttribute(Of SortIndexAttribute)().Index
        For Each setting In settings
            Dim name As String = setting.Name
            Dim editor As Control
            Dim custom = setting.GetCustomAttribute(Of CustomEditControlAttribute)()
            If custom Is Nothing Then
                Dim box As New TextBox With {.Text = CStr(proxy.GetProperty(name)), .Width = 250}
                AddHandler box.TextChanged, Sub() proxy.SetProperty(name, box.Text)
                editor = box
            Else
                Dim control = CType(Activator.CreateInstance(custom.ControlType), EditPanelControlBase)
                control.Value = proxy.GetProperty(name)
                control.Context = proxy
                control.Load()
                AddHandler control.ValueChanged, Sub() proxy.SetProperty(name, control.Value)
                editor = control
            End If
            table.Controls.Add(New Label With {.Text = setting.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, .AutoSize = True})
            table.Controls.Add(editor)
            Editors.Add(name, editor)
        Next
        Controls.Add(table)
    End Sub
End Class
