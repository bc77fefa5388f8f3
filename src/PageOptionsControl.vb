Imports Laserfiche.UI.EditPanel

''' <summary>
''' The control for selecting the separator page options.
''' </summary>
Public Class PageOptionsControl
    Inherits EditPanelControlBase

    ''' <summary>
    ''' True while UpdatePropertyPane sets the buttons from Value, so their CheckedChanged events do
    ''' not call Save and write Value back.
    ''' </summary>
    Private Updating As Boolean = False

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Initializes the control when the user chooses the property in the designer.
    ''' </summary>
    Public Overrides Sub Load()
        MyBase.Load()
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs)
        MyBase.OnValueChanged(e)
        ' Refresh the buttons whenever Value or the context changes, so they show the stored
        ' choice.
        UpdatePropertyPane()
    End Sub

    Protected Overrides Sub OnContextChanged()
        MyBase.OnContextChanged()
        UpdatePropertyPane()
    End Sub

    ''' <summary>
    ''' Assign selected value to the Value property
    ''' </summary>
    Public Overrides Sub Save()
        ' These strings are the stored values that UpdatePropertyPane matches, so both lists must
        ' stay the same.
        Select Case True
            Case RemoveRadioButton.Checked
                Value = "remove"
            Case KeepFirstRadioButton.Checked
                Value = "keepfirst"
            Case KeepLastRadioButton.Checked
                Value = "keeplast"
        End Select

    End Sub

    ''' <summary>
    ''' Update the controls with the value stored in Value property.
    ''' </summary>
    Protected Sub UpdatePropertyPane()
        Try
            Updating = True
            ' Any other Value, including Nothing, leaves the buttons as they are; the designer
            ' checks Remove initially.
            Select Case Value
                Case "remove"
                    RemoveRadioButton.Checked = True
                Case "keepfirst"
                    KeepFirstRadioButton.Checked = True
                Case "keeplast"
                    KeepLastRadioButton.Checked = True
            End Select

            Updating = False

        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles KeepFirstRadioButton.CheckedChanged, KeepLastRadioButton.CheckedChanged, RemoveRadioButton.CheckedChanged
        ' A click raises CheckedChanged on both the button losing and the button gaining the
        ' check; only the checked one saves, so Value is written once.
        If (sender.checked And Not Updating) Then
            Save()
        End If
    End Sub

End Class
