''' <summary>
''' Edits the separator pattern settings, and tests a sample page text against them with the
''' activity's own matching rules.
''' </summary>
Public Class RegexDialog

    ''' <summary>
    ''' The designer context handed on by PatternMatchControl, kept as given.
    ''' </summary>
    Public Property Context As Object

    ''' <summary>
    ''' Nothing shows the default options; the options handed back are built from the fields.
    ''' </summary>
    Public Property Options() As PatternMatchOptions
        Get
            Dim result As New PatternMatchOptions
            result.PatternText = txtPattern.Text
            result.CaseSenstive = chkCaseSensitive.Checked
            result.MatchOptions = cboMatchOptions.SelectedIndex
            result.TestInput = txtTestInput.Text
            Return result
        End Get
        Set(ByVal value As PatternMatchOptions)
            If value Is Nothing Then
                value = New PatternMatchOptions
            End If
            txtPattern.Text = value.PatternText
            chkCaseSensitive.Checked = value.CaseSenstive
            cboMatchOptions.SelectedIndex = value.MatchOptions
            txtTestInput.Text = value.TestInput
        End Set
    End Property

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            ' RegexMatch throws on an invalid pattern, and the message box shows why.
            If DocumentSeparator.DocumentSeparatorActivity.RegexMatch(txtTestInput.Text, Options) Then
                lblResult.Text = "Match: this text would be taken as a separator page."
            Else
                lblResult.Text = "No match: this text would not be taken as a separator page."
            End If
        Catch ex As Exception
            lblResult.Text = ""
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub
End Class
