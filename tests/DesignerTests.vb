Imports DocumentSeparator.DocumentSeparator.DocumentSeparator
Imports DocumentSeparatorHost
Imports LogicNP.CryptoLicensing

Public Class DesignerTests

    ''' <summary>
    ''' Builds the text the designer stores for the pattern setting: a PatternMatchOptions with only
    ''' PatternText set, serialized by ObjectSerializer.
    ''' </summary>
    Private Shared Function WithPattern(pattern As String) As String
        Return ObjectSerializer.Serialize(New PatternMatchOptions With {.PatternText = pattern})
    End Function

    <Fact>
    Public Sub SettingsByNameNotifyOnlyWhenTheValueDiffers()
        Dim proxy As New DocumentSeparatorActivityProxy()
        Dim workflow As New HostWorkflow()
        workflow.Add(proxy)
        proxy.Initialize(workflow)
        Dim changes As New List(Of String)
        ' The handler is attached after Initialize, so only the SetProperty calls below are
        ' recorded in changes.
        AddHandler workflow.ActivityPropertyChanged, Sub(sender, e) changes.Add(e.PropertyName)

        ' The proxy must list its settings in exactly this order; a renamed, added or reordered
        ' setting fails here.
        Assert.Equal({"EntryInformation", "NewDocumentName", "PatternMatchOptions", "PageOptions", "Success", "ReturnMessage", "LicenseDialog"}, proxy.GetPropertyNames())
        Assert.True(proxy.SetProperty("NewDocumentName", "Part"))
        ' Setting the same value again still returns True, yet changes records NewDocumentName
        ' only once, so an unchanged value must not notify.
        Assert.True(proxy.SetProperty("NewDocumentName", "Part"))
        ' No PageOptions entry appears in changes, so "remove" must already be the proxy's value;
        ' the next test's checked Remove button on a new proxy agrees.
        Assert.True(proxy.SetProperty("PageOptions", "remove"))
        Assert.True(proxy.SetProperty("Success", True))
        Assert.Equal({"Part", "remove", True}, {proxy.GetProperty("NewDocumentName"), proxy.GetProperty("PageOptions"), proxy.GetProperty("Success")})
        Assert.Equal({"NewDocumentName", "Success"}, changes)
        ' Uninitialize pairs with the Initialize above on the same workflow.
        proxy.Uninitialize(workflow)
    End Sub

    <Fact>
    Public Sub PageOptionButtonsStoreTheChoiceAndShowTheStoredOne()
        Dim proxy As New DocumentSeparatorActivityProxy()
        Using pane As New PropertyPane(proxy)
            ' Editors is keyed by setting name and must hold a PageOptionsControl for PageOptions.
            Dim control = CType(pane.Editors("PageOptions"), PageOptionsControl)
            ' A new proxy shows Remove checked.
            Assert.True(control.RemoveRadioButton.Checked)
            control.KeepFirstRadioButton.PerformClick()
            Assert.Equal("keepfirst", proxy.PageOptions)
            control.KeepLastRadioButton.PerformClick()
            Assert.Equal("keeplast", proxy.PageOptions)
            control.RemoveRadioButton.PerformClick()
            Assert.Equal("remove", proxy.PageOptions)
        End Using
        ' A second pane opened on the same proxy must show the stored "keepfirst", not the default
        ' Remove.
        proxy.PageOptions = "keepfirst"
        Using pane As New PropertyPane(proxy)
            Dim control = CType(pane.Editors("PageOptions"), PageOptionsControl)
            Assert.Equal({False, False, True}, {control.RemoveRadioButton.Checked, control.KeepLastRadioButton.Checked, control.KeepFirstRadioButton.Checked})
        End Using
    End Sub

    <Fact>
    Public Sub LicenceDialogShowsTheStatusAndStoresAnAppliedCode()
        ' Each flag starts opposite to its expected value, so the asserts fail if the dialog never
        ' appears.
        Dim shownType As String = Nothing, applyWhenEmpty As Boolean = True, applyWithText As Boolean = False
        ' Each handler queues the one for the next window before the click that opens it, because
        ' that click blocks inside the new modal window. The confirmation box is matched by its
        ' caption; the box after it is matched by an empty caption and answered with OK.
        AnswerNext(Function(f) TypeOf f Is LicenseDialog,
            Sub(f)
                Dim dialog = CType(f, LicenseDialog)
                shownType = dialog.txtType.Text
                dialog.TabControl1.SelectedTab = dialog.tabMaintenance
                ' Apply must stay disabled while the code box is empty.
                applyWhenEmpty = dialog.btnApply.Enabled
                dialog.txtCode.Text = "TEST-CODE-1"
                applyWithText = dialog.btnApply.Enabled
                AnswerNext(Function(box) box.Text = "Apply New License Code",
                    Sub(box)
                        AnswerNext(Function(stored) stored.Text = "", Sub(stored) Click(stored, "OK"))
                        Click(box, "Yes")
                    End Sub)
                dialog.btnApply.PerformClick()
                dialog.btnClose.PerformClick()
            End Sub)
        ' EditProperty blocks in the licence dialog until btnClose is clicked; the queued timers
        ' act on it from within that dialog's message loop.
        Call New LicenseControl().EditProperty()

        Assert.Equal(LicenseStatus.NotVerified.ToString(), shownType)
        Assert.False(applyWhenEmpty)
        Assert.True(applyWithText)
        ' CreateLicense must read back the code applied in the dialog. Remove then clears it so
        ' later tests start without a stored code.
        Dim license = LicenseModule.CreateLicense()
        Assert.Equal("TEST-CODE-1", license.LicenseCode)
        license.Remove()
    End Sub

    <Fact>
    Public Sub ValidationNeedsANameAndAPattern()
        Dim proxy As New DocumentSeparatorActivityProxy()
        ' A new proxy fails validation with both messages, in this order.
        Assert.Equal({"The new document name must be specified.", "The pattern matching options are not set."}, Validate(proxy))
        proxy.NewDocumentName = "Part"
        proxy.PatternMatchOptions = WithPattern("^SEPARATOR")
        Assert.Empty(Validate(proxy))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndLoadedBackUnchanged()
        ' The name holds <, > and & and a %(...) token, so saving must escape them and loading
        ' must restore them unchanged.
        Dim proxy As New DocumentSeparatorActivityProxy With {.NewDocumentName = "Part <1> & %(Entry Name)", .PatternMatchOptions = WithPattern("^SEP"),
                                                             .PageOptions = "keeplast", .Success = True, .ReturnMessage = "done"}
        Dim file = IO.Path.GetTempFileName()
        SaveWorkflow(proxy, file)
        Dim loaded = LoadWorkflow(file)
        IO.File.Delete(file)
        ' Every setting is compared, including LicenseDialog, which is never set here.
        For Each name In proxy.GetPropertyNames()
            Assert.Equal(proxy.GetProperty(name), loaded.GetProperty(name))
        Next
    End Sub

    <Fact>
    Public Sub RenameTokenRewritesTheNewDocumentName()
        Dim file = IO.Path.GetTempFileName()
        SaveWorkflow(New DocumentSeparatorActivityProxy With {.NewDocumentName = "Part of %(Entry Name)"}, file)
        ' The rename-token verb returns 0 on success and rewrites the token inside NewDocumentName
        ' in the file itself.
        Assert.Equal(0, Program.Main({"rename-token", file, "Entry Name", "Document Name"}))
        Assert.Equal("Part of %(Document Name)", LoadWorkflow(file).NewDocumentName)
        IO.File.Delete(file)
    End Sub

End Class
