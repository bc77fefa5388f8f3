Imports DocumentSeparator.DocumentSeparator

Public Class PatternMatchTests

    Private Shared Function Stored(pattern As String) As String
        Return ObjectSerializer.Serialize(New PatternMatchOptions With {.PatternText = pattern})
    End Function

    <Fact>
    Public Sub DialogOkStoresTheNewOptionsAndCancelKeepsTheOld()
        ' Value is set before EditProperty so the dialog opens showing ^OLD.
        Dim control As New PatternMatchControl With {.Value = Stored("^OLD")}
        Dim shownPattern As String = Nothing, testAnswer As String = Nothing
        AnswerNext(Function(f) TypeOf f Is RegexDialog,
            Sub(f)
                Dim dialog = CType(f, RegexDialog)
                shownPattern = dialog.txtPattern.Text
                dialog.txtPattern.Text = "^SEPARATOR"
                dialog.chkCaseSensitive.Checked = True
                dialog.cboMatchOptions.SelectedIndex = 2
                dialog.txtTestInput.Text = "SEPARATOR"
                dialog.btnTest.PerformClick()
                testAnswer = dialog.lblResult.Text
                dialog.btnOK.PerformClick()
            End Sub)
        ' EditProperty blocks until the dialog closes; the queued AnswerNext handler fills it in
        ' and clicks OK.
        control.EditProperty()
        Assert.Equal("^OLD", shownPattern)
        ' The test button must report a result beginning with "Match" for input the pattern fits.
        Assert.StartsWith("Match", testAnswer)
        Dim options = ObjectSerializer.Deserialize(Of PatternMatchOptions)(CStr(control.Value))
        Assert.Equal({"^SEPARATOR", "True", "2", "SEPARATOR"}, {options.PatternText, options.CaseSenstive.ToString(), options.MatchOptions.ToString(), options.TestInput})

        ' The cancel path: the value from the OK path must survive a Cancel even though the
        ' pattern box was edited.
        Dim before = control.Value
        AnswerNext(Function(f) TypeOf f Is RegexDialog,
            Sub(f)
                CType(f, RegexDialog).txtPattern.Text = "^OTHER"
                CType(f, RegexDialog).btnCancel.PerformClick()
            End Sub)
        control.EditProperty()
        Assert.Equal(before, control.Value)
    End Sub

    <Fact>
    Public Sub MatchingRules()
        ' Wraps RegexMatch so each assert below states text, pattern, case sensitivity and match
        ' option.
        Dim match = Function(text As String, pattern As String, caseSensitive As Boolean, matchOption As Integer) _
            DocumentSeparatorActivity.RegexMatch(text, New PatternMatchOptions With {.PatternText = pattern, .CaseSenstive = caseSensitive, .MatchOptions = matchOption})
        ' Matching ignores case unless CaseSenstive is set.
        Assert.True(match("Separator", "SEPARATOR", False, 0))
        Assert.False(match("Separator", "SEPARATOR", True, 0))
        ' ^ and $ must match at the line after a CRLF, not only at the ends of the whole text.
        Assert.True(match("Invoice" & vbCrLf & "SEPARATOR", "^SEPARATOR$", True, 0))
        Assert.True(match("a1b2", "\d", True, 1))
        ' "x*" matches only empty text in "abc". Options 0 and 1 must report no match, while
        ' option 2 must report one.
        Assert.False(match("abc", "x*", True, 0))
        Assert.False(match("abc", "x*", True, 1))
        Assert.True(match("abc", "x*", True, 2))
        ' An invalid pattern must throw an ArgumentException or subclass rather than return False.
        Assert.ThrowsAny(Of ArgumentException)(Function() match("abc", "(", True, 0))
    End Sub

End Class
