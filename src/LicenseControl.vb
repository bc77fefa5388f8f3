Imports Laserfiche.UI.EditPanel


''' <summary>
''' Edit panel control whose only job is to open the license dialog; it never reads or writes Value.
''' </summary>
Public Class LicenseControl
    Inherits EditPanelControlBase

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When user double-click on the control show license dialog.
    ''' </summary>
    Public Overrides Sub EditProperty()
        ShowLicenseDialog()
    End Sub


    ''' <summary>
    ''' Display the license dialog.
    ''' </summary>
    Protected Sub ShowLicenseDialog()
        Try
            Using dialog As New LicenseDialog
                dialog.ShowDialog()
            End Using
        Catch ex As Exception
            ' Failures opening the dialog are reported in a message box, not passed up to the
            ' designer.
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    ''' <summary>
    ''' When user click the "click" label, show the license dialog.
    ''' </summary>
    Private Sub lblSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.Click
        EditProperty()

    End Sub
    Private Sub lblSetup_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.MouseEnter
        ' Highlight while the pointer is over the label. Leaving sets a lighter blue rather than
        ' the label's initial colour.
        lblSetup.BackColor = Color.FromArgb(184, 209, 248)
    End Sub

    Private Sub lblSetup_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblSetup.MouseLeave
        lblSetup.BackColor = Color.FromArgb(219, 235, 253)
    End Sub

End Class
