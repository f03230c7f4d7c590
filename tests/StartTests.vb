Imports System.Xml.Linq

Public Class StartTests
    <Fact>
    Public Sub HostLoadsTheAddInAndTheLicenceGatesEveryToolButton()
        ' Collects the id of every Button element in the add-in manifest in document order,
        ' matching on LocalName so the manifest's XML namespace does not matter.
        Dim declared = XDocument.Load(Path.Combine(Folder, "Config.esriaddinx")).Descendants().Where(Function(x) x.Name.LocalName = "Button").Select(Function(x) x.Attribute("id").Value).ToList()

        Assert.Same(Host.Application, PTMApp.My.ArcMap.Application)
        Assert.Same(Host.Extensions("Fenbedex_Engineering_Inc_PTMApp_clsExtensionPTMA"), PTMApp.clsExtensionPTMA.GetExtension())
        ' The comparison is ordered, so the host must register the buttons in the same order as
        ' the manifest declares them.
        Assert.Equal(declared, Host.Buttons.Keys.ToList())
        Assert.Equal(30, declared.Count)

        Host.UpdateButtons()
        Dim ungated = {"clsAdminPTMA", "clsHelp", "clsLicense"}
        For Each id In declared
            ' Removing the shared id prefix leaves the class name, such as "clsHelp", which is
            ' compared with the ungated list.
            Dim className = id.Substring("Fenbedex_Engineering_Inc_PTMApp_".Length)
            ' A button must be enabled exactly when its class is ungated; the class name is the
            ' assertion message, so a failure names the button.
            Assert.True(Host.Buttons(id).Enabled = ungated.Contains(className), className)
        Next
    End Sub
End Class
