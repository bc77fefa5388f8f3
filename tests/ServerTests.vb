Imports System.Workflow.ComponentModel
Imports DocumentSeparator.DocumentSeparator
Imports DocumentSeparator.DocumentSeparator.DocumentSeparator
Imports DocumentSeparatorHost

Public Class ServerTests

    ''' <summary>
    ''' Every setting differs from its default, and ReturnMessage starts as "old", so a run that
    ''' writes results shows it.
    ''' </summary>
    Private Shared Function Configured() As DocumentSeparatorActivityProxy
        Return New DocumentSeparatorActivityProxy With {.NewDocumentName = "Part of %(Entry Name)", .PageOptions = "keepfirst", .Success = True, .ReturnMessage = "old",
                                                        .PatternMatchOptions = ObjectSerializer.Serialize(New PatternMatchOptions With {.PatternText = "^SEPARATOR"})}
    End Function

    <Fact>
    Public Sub PublishHandsEverySettingToTheActivity()
        Dim proxy = Configured()
        Dim activity = CType(New ActivityPublisher().CreateActivity(proxy), DocumentSeparatorActivity)
        ' LicenseDialog is compared too, though Configured never sets it.
        Assert.Equal({proxy.NewDocumentName, proxy.PatternMatchOptions, proxy.PageOptions, proxy.Success, proxy.ReturnMessage, proxy.LicenseDialog},
                     {activity.NewDocumentName, activity.PatternMatchOptions, activity.PageOptions, activity.Success, activity.ReturnMessage, activity.LicenseDialog})
    End Sub

    <Fact>
    Public Sub RunIsRefusedByTheLicenceAndLeavesTheDocumentWhole()
        ' The licence in the test environment is not valid, so this run must be refused before any
        ' page is touched.
        Dim run = RunOnNewDocument(Configured(), {"one", "SEPARATOR", "two"})
        Const refusal As String = "This activity is not licensed or the evaluation period is over."
        ' A refused run still closes; the refusal is reported through Success, ReturnMessage and a
        ' tracking message prefixed "Error: ".
        Assert.Equal(ActivityExecutionStatus.Closed, run.Status)
        Assert.False(run.Activity.Success)
        Assert.Equal(refusal, run.Activity.ReturnMessage)
        Assert.Equal({"Error: " & refusal}, run.Context.TrackingMessages)
        ' The source keeps all three pages in order, including the separator page.
        Assert.Equal({"one", "SEPARATOR", "two"}, run.Source.GetPageInfos().Select(Function(page) page.ReadTextPagePart().ReadToEnd()))
    End Sub

    <Fact>
    Public Sub RunVerbStopsAtValidationErrors()
        Dim file = IO.Path.GetTempFileName()
        SaveWorkflow(New DocumentSeparatorActivityProxy With {.NewDocumentName = "Part"}, file)
        ' The workflow has a name but no pattern, so validation fails and the run verb must return
        ' 1.
        Assert.Equal(1, Program.Main({"run", file, file}))
        IO.File.Delete(file)
    End Sub

End Class
