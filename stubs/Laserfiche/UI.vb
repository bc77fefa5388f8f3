' Stand-in for the workflow SDK's Laserfiche.UI and Laserfiche.UI.EditPanel: the designer's message
' box and the base of the edit controls in its property pane.
Imports Laserfiche.ComponentModel

Namespace Laserfiche.UI

    Public Enum LfMessageBoxConfiguration
        OK
        YesNo
    End Enum

    Public NotInheritable Class LfMessageBox
        Private Sub New()
        End Sub

        Public Shared Function Show(text As String, caption As String, configuration As LfMessageBoxConfiguration) As DialogResult
            Dim buttons = If(configuration = LfMessageBoxConfiguration.YesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OK)
            Return MessageBox.Show(text, caption, buttons)
        End Function
    End Class

End Namespace

Namespace Laserfiche.UI.EditPanel

    ''' <summary>
    ''' A control that edits one setting in the property pane. The pane sets Value and Context, then
    ''' calls Load; it reads Value back when ValueChanged is raised.
    ''' </summary>
    Public Class EditPanelControlBase
        Inherits UserControl

        Private _value As Object
        Private _context As Object

        Public Event ValueChanged As EventHandler(Of PropertyValueChangedEventArgs)

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Not Object.Equals(_value, value) Then
                    Dim oldValue = _value
                    _value = value
                    OnValueChanged(New PropertyValueChangedEventArgs(NameOf(Me.Value), oldValue, value))
                End If
            End Set
        End Property

        ''' <summary>What the designer knows of the activity being edited.</summary>
        Public Property Context As Object
            Get
                Return _context
            End Get
            Set(value As Object)
                _context = value
                OnContextChanged()
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(e As PropertyValueChangedEventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overridable Sub OnContextChanged()
        End Sub

        Public Overridable Shadows Sub Load()
        End Sub

        Public Overridable Sub Save()
        End Sub

        Public Overridable Sub EditProperty()
        End Sub
    End Class

End Namespace
