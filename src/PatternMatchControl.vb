' Edit panel control that stores pattern match settings as an XML string in its Value and edits
' them through a RegexDialog. A double-click on the control or a click on the setup label runs
' ShowPropertyDialog. That method turns Value into a PatternMatchOptions, hands it and the current
' Context to the dialog, and on OK serializes the dialog's options back into Value. Any exception
' is shown in a message box rather than passed on.
Imports Laserfiche.UI.EditPanel

Public Class PatternMatchControl
    Inherits EditPanelControlBase

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


    Public Overrides Sub Load()
        MyBase.Load()
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs)
        MyBase.OnValueChanged(e)
    End Sub

    Protected Overrides Sub OnContextChanged()
        MyBase.OnContextChanged()

    End Sub

    Public Overrides Sub Save()
  
    End Sub

    ''' <summary>
    ''' Shows the property dialog when user double-click on the control.
    ''' </summary>
    Public Overrides Sub EditProperty()
        ShowPropertyDialog()
    End Sub


    ''' <summary>
    ''' Displays the property dialog
    ''' </summary>
    Protected Sub ShowPropertyDialog()
        Try
            Dim options As PatternMatchOptions
            ' An empty or null Value yields a new PatternMatchOptions with default settings, while
            ' XML that fails to deserialize yields Nothing, which reaches the dialog unchanged.
            options = ObjectSerializer.Deserialize(Of PatternMatchOptions)(CType(Value, String))
            Using dialog As New RegexDialog
                dialog.Context = Context
                dialog.Options = options
                dialog.ShowDialog()
                ' Cancelling leaves Value untouched. Serialize returns Nothing if it throws, so an
                ' OK can still set Value to Nothing.
                If dialog.DialogResult = Windows.Forms.DialogResult.OK Then

                    Value = ObjectSerializer.Serialize(dialog.Options)
                End If

            End Using
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub
    Private Sub SetupLabel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles SetupLabel.Click
        EditProperty()
    End Sub

    ''' <summary>
    ''' Hover highlight for the setup label, which MouseLeave resets to the resting color.
    ''' </summary>
    Private Sub SetupLabel_MouseEnter(ByVal sender As System.Object, ByVal e As EventArgs) Handles SetupLabel.MouseEnter
        SetupLabel.BackColor = Color.FromArgb(184, 209, 248)
    End Sub

    Private Sub SetupLabel_MouseLeave(ByVal sender As System.Object, ByVal e As EventArgs) Handles SetupLabel.MouseLeave
        SetupLabel.BackColor = Color.FromArgb(219, 235, 253)
    End Sub
End Class
