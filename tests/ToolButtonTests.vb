Imports ESRI.ArcGIS.Framework

Public Class ToolButtonTests
    Private Class PendingTool
        Implements ICommandItem
    End Class

    ''' <summary>
    ''' Dialog text is compared exactly, including the two spaces before "Please", so this must
    ''' match the message character for character.
    ''' </summary>
    Private Shared Function NoGeodatabase(ByVal project As String) As String
        Return "The processing geodatabase was not found at this location - " & project & "\Processing.gdb  Please verify your settings."
    End Function

    ''' <summary>
    ''' Each value is "index=path", where {P} is the project template, {G} its Processing.gdb and
    ''' {W} the statewide workspace.
    ''' </summary>
    <Theory>
    <InlineData("clsWebUpdate", "WebUpdate", "0={G}")>
    <InlineData("clsIngestClip", "IngestClipWatershed", "0={W}", "1={P}")>
    <InlineData("clsIngestPreProcess", "IngestPreProcessing", "0={G}", "1={G}\slope", "2={G}\ds_fl", "3={G}\us_fl", "4={G}\cti")>
    <InlineData("clsCatchGen", "CatchmentsGenCatch", "1={G}", "3={G}\p_res_snap", "4={G}\catchment", "5={G}\pp_catchment", "6={G}\adj_catchment", "7={G}\p_res_catchment")>
    <InlineData("clsCatchRUSLE", "CatchmentsRUSLEcalculation", "0={G}", "2={G}\Sed_mass_raw", "3={G}\ls_factor")>
    <InlineData("clsCatchTT", "CatchmentsTraveltime", "0={G}", "1={G}\tt_overland")>
    <InlineData("clsCatchSDR", "CatchmentsDrainageSDR", "0={G}", "2={G}\overland_sdr")>
    <InlineData("clsCatchSediment", "CatchmentsDownstreamSedimentRouting", "0={G}", "2={G}\Sed_mass", "3={G}\Sed_mass_fl", "4={G}\Sed_mass_fl_acc")>
    <InlineData("clsCatchTN", "CatchmentsTN", "0={G}", "2={G}\TN_mass", "3={G}\TN_mass_fl", "4={G}\TN_mass_fl_acc")>
    <InlineData("clsCatchTNTP", "CatchmentsTP", "0={G}", "2={G}\TP_mass", "3={G}\TP_mass_fl", "4={G}\TP_mass_fl_acc")>
    <InlineData("clsCatchRunoff", "CatchmentsRunoff", "0={G}", "1={G}\RO_vol_2yr", "2={G}\RO_vol_10yr", "3={G}\PeakQ_2yr", "4={G}\PeakQ_10yr", "5={G}\runoff_depth_2", "6={G}\runoff_depth_10")>
    <InlineData("clsCatchChannel", "CatchmentsChannelrouting", "1={G}", "6={G}\table_p_res_catchment", "7={G}\table_p_res_catchment_route", "8={G}\table_adj_catchment", "9={G}\table_adj_catchment_route")>
    <InlineData("clsCatchLakeRouting", "Lakerouting", "0={G}")>
    <InlineData("clsCatchBuildsLake", "Catchmentsbuildlakes", "0={G}", "1={G}\lakes_route")>
    <InlineData("clsCatchLakesScaleLoads", "BenefitsLakeScaleLoads", "0={G}", "2={G}\table_treat_train_catch", "3={G}\table_treat_train_p_res")>
    <InlineData("clsCatchSummarize", "CatchmentsSummarize", "0={G}", "1={G}\table_catchment")>
    <InlineData("clsSPI", "CatchmentsSPICalculator", "0={G}", "2={G}\spi")>
    <InlineData("clsSPIrank", "RankSPI", "0={G}", "1={G}\spi_ranks")>
    <InlineData("clsBMPsuitability", "BMPsuitability", "0={G}")>
    <InlineData("clsBMPexclusion", "BMPexclude", "0={G}")>
    <InlineData("clsELR", "BenefitsELR", "0={G}")>
    <InlineData("clsSLR", "BenefitsSLR", "0={G}", "1={G}\table_scaled_load")>
    <InlineData("clsReductionRatio", "BenefitsReductionRatio", "0={G}")>
    <InlineData("clsReductionEfficiency", "BenefitsReductionEfficiency", "0={G}", "1={P}\Base.gdb\table_treat")>
    <InlineData("clsScenarioAnalysis", "BenefitsAttachtoCatch", "0={G}", "1={G}\table_BA_BMP_All_Catchment")>
    <InlineData("clsCostOptimal", "CostOptimal", "0={G}", "1={G}\table_ca_bmp_costeff")>
    Public Sub ClickOpensItsToolWithTheProjectPaths(ByVal className As String, ByVal tool As String, ParamArray values As String())
        ' The project gets Processing.gdb and Base.gdb entries so that the geodatabase check
        ' passes and the {P}\Base.gdb path in the data resolves.
        Dim project = NewProject("Processing.gdb", "Base.gdb")
        Settings.strProjTemplate = project
        ' A second, separate project folder stands for the statewide workspace that {W} expands
        ' to.
        Settings.strWorkspaceName = NewProject()
        Host.Application.CurrentTool = New PendingTool

        Dim shown As List(Of String) = Nothing
        ' Dialogs records the text of each dialog shown during the click, and Output captures what
        ' is printed, so one click yields both.
        Dim printed = Output(Sub() shown = Dialogs(Sub() Button(className).Click()))

        ' The runner may write to standard output meanwhile; only the tool's lines are read.
        Dim lines = printed.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("Tool: ") OrElse l Like "  # = *").ToList()
        ' With a valid project the click shows no dialog before opening the tool.
        Assert.Empty(shown)
        Assert.StartsWith("Tool: " & tool & " (", lines(0))
        ' The first tool line names the tool and ends with the toolbox it comes from, PTMA64.tbx.
        Assert.EndsWith("Files\PTMA64.tbx)", lines(0))
        Dim expected = values.Select(Function(v) "  " & v.Replace("=", " = ").Replace("{G}", "{P}\Processing.gdb").Replace("{P}", project).Replace("{W}", Settings.strWorkspaceName))
        ' Count and order must both match, so an index absent from the data, such as 0 and 2 for
        ' clsCatchGen, must not be printed at all.
        Assert.Equal(expected, lines.Skip(1))
        ' Opening the tool leaves the application with no current tool.
        Assert.Null(Host.Application.CurrentTool)
    End Sub

    <Fact>
    Public Sub WithoutTheProcessingGeodatabaseTheButtonSaysSoAndOpensNoTool()
        ' This project has no Processing.gdb, so the button must stop at its geodatabase check.
        Dim project = NewProject()
        Settings.strProjTemplate = project

        Dim shown As List(Of String) = Nothing
        Dim printed = Output(Sub() shown = Dialogs(Sub() Button("clsCatchTT").Click()))

        ' Exactly one dialog is shown, and it is the missing-geodatabase message.
        Assert.Equal({NoGeodatabase(project)}, shown)
        ' No "Tool: " line is printed, so no tool was opened.
        Assert.DoesNotContain("Tool: ", printed)
    End Sub

    <Fact>
    Public Sub AStoredKeyOtherThanTheDefaultIsDecryptedAndStillLeavesTheToolsDisabled()
        Dim started = Extension()
        Try
            ' The key is stored encrypted, as the settings hold it, so that Startup has to decrypt
            ' it into DecryptLic.
            Settings.LicKeyPTMA = PTMApp.modCommon.EncryptStringAES("PTMA-TEST-KEY", "LICENSE_PASSPHRASE_PLACEHOLDER")
            Dim shown = Dialogs(Sub() started.Startup())
            Host.UpdateButtons()

            Assert.Empty(shown)
            ' The decrypted text equals the plain key, so encryption and decryption agree for this
            ' passphrase.
            Assert.Equal("PTMA-TEST-KEY", PTMApp.modCommon.DecryptLic)
            ' A readable but non-default key leaves the gated buttons disabled while the licence
            ' button stays usable.
            Assert.False(Button("clsCatchTT").Enabled)
            Assert.False(Button("clsIngestYields").Enabled)
            Assert.True(Button("clsLicense").Enabled)
        Finally
            ' Both the stored key and the decrypted value go back to "ABCDEFG" even on failure, so
            ' later tests start from that licence state.
            Settings.LicKeyPTMA = "ABCDEFG"
            PTMApp.modCommon.DecryptLic = "ABCDEFG"
        End Try
    End Sub

    <Fact>
    Public Sub IngestYieldsOffersTheCsvPickerOnlyWhenTheScenarioExists()
        Settings.strProjTemplate = NewProject("Processing.gdb")
        ' Each dialog is answered with Cancel, so the picker closes without ingesting anything and
        ' only its title is recorded.
        Dim picker = Dialogs(Sub() Button("clsIngestYields").Click(), Sub(window) Answer(window, DialogResult.Cancel))
        Assert.Equal({"Select the yield CSV files"}, picker)

        ' Without Processing.gdb the same button shows the shared missing-geodatabase message
        ' instead of the picker.
        Dim project = NewProject()
        Settings.strProjTemplate = project
        Dim message = Dialogs(Sub() Button("clsIngestYields").Click())
        Assert.Equal({NoGeodatabase(project)}, message)
    End Sub
End Class
