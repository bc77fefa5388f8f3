' Stand-in for the workflow SDK's Laserfiche.Workflow.ComponentModel and Laserfiche.ComponentModel:
' what the designer hands an activity proxy, and how settings are stored in the workflow file.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml

Namespace Laserfiche.Workflow.ComponentModel

    Public Interface IWorkflow
        ''' <summary>Raised when a setting of an activity in the workflow changes.</summary>
        Event ActivityPropertyChanged As PropertyChangedEventHandler
    End Interface

    Public Interface IActivityProxyEx
    End Interface

    Public Interface ICompositeActivityProxyEx
        Inherits IActivityProxyEx
    End Interface

    Public Interface IWorkflowNotifyTarget
        Sub OnActivityAdded(workflow As IWorkflow, activity As IActivityProxyEx)
        Sub OnActivityMoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer)
        Sub OnActivityRemoved(workflow As IWorkflow, activity As IActivityProxyEx, previousParent As ICompositeActivityProxyEx, previousIndex As Integer)
        Sub OnActivityCopied(workflow As IWorkflow, source As IActivityProxyEx, copy As IActivityProxyEx)
        Sub OnActivityUpdated(workflow As IWorkflow, activity As IActivityProxyEx, reason As String)
    End Interface

    ''' <summary>Hands a proxy's settings to the run-time activity the server creates.</summary>
    Public Interface IWorkflowProxyPublisher
        Sub AssignToProperty(proxy As Object, propertyName As String, value As Object)
    End Interface

    Public Interface IValidationErrorCollection
        Sub AddError(message As String)
    End Interface

    ''' <summary>
    ''' Stores each setting as one element named after it, holding the value's type and its text;
    ''' settings are read back in the order they were written.
    ''' </summary>
    Public NotInheritable Class PropertySerializer
        Private Sub New()
        End Sub

        Public Shared Sub Serialize(Of T)(value As T, writer As XmlWriter, name As String)
            writer.WriteStartElement(name)
            If value Is Nothing Then
                writer.WriteAttributeString("null", "true")
            Else
                writer.WriteAttributeString("type", value.GetType().FullName)
                writer.WriteString(Convert.ToString(value, CultureInfo.InvariantCulture))
            End If
            writer.WriteEndElement()
        End Sub

        Public Shared Function Deserialize(Of T)(reader As XmlReader, name As String) As T
            reader.MoveToContent()
            If reader.NodeType <> XmlNodeType.Element OrElse reader.Name <> name Then
                Throw New XmlException("Expected the setting " & name & " but found " & reader.Name & ".")
            End If
            Dim isNull As Boolean = reader.GetAttribute("null") = "true"
            Dim typeName As String = reader.GetAttribute("type")
            Dim text As String = reader.ReadElementContentAsString()
            If isNull Then Return Nothing
            Dim valueType As Type = If(typeName Is Nothing, GetType(T), Type.GetType(typeName, True))
            Return CType(Convert.ChangeType(text, valueType, CultureInfo.InvariantCulture), T)
        End Function
    End Class

End Namespace

Namespace Laserfiche.ComponentModel

    Public Class PropertyValueChangedEventArgs
        Inherits PropertyChangedEventArgs

        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object

        Public Sub New(propertyName As String, oldValue As Object, newValue As Object)
            MyBase.New(propertyName)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
    End Class

End Namespace
