''' <summary>
''' The settings store and its file.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName creates the file, so the constructor deletes it and each test's Settings
    ''' starts with no file.
    ''' </summary>
    Private ReadOnly xmlPath As String = Path.GetTempFileName()

    Public Sub New()
        File.Delete(xmlPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes whatever the test's saves wrote.
        File.Delete(xmlPath)
    End Sub

    ''' <summary>
    ''' What a new Settings reads from the file.
    ''' </summary>
    Private Function Reread() As XElement
        ' A new Settings reads the file afresh, so only saved changes show.
        Return New Settings(xmlPath).SettingsXElem
    End Function

    Private Function WheelSetups(ByVal settingsObj As Settings) As Dictionary(Of String, Dictionary(Of String, ModTypeDef.PlanetWheelSetup))
        Dim wheelSetup As New ModTypeDef.PlanetWheelSetup
        ' The defaults include 26 shortcut items; only the planet count is changed, to 5.
        settingsObj.InitSetupVars4Wheel(wheelSetup)
        wheelSetup.planetCount = 5
        ' Two wheels with that setup under one app named Editor.
        Return New Dictionary(Of String, Dictionary(Of String, ModTypeDef.PlanetWheelSetup)) From {
            {"Editor", New Dictionary(Of String, ModTypeDef.PlanetWheelSetup) From {{"Wheel A", wheelSetup}, {"Wheel B", wheelSetup}}}}
    End Function

    <Fact>
    Public Sub UpdateMethodsWriteTheFile()
        Dim settingsObj As New Settings(xmlPath)
        ' Each of these saves at once, so one reread sees them all.
        settingsObj.UpdateSettingsXmlFileSerialNum("SN")
        settingsObj.UpdateSettingsXmlFileEmailTC("tc@gmail.com")
        settingsObj.UpdateSettingsXmlFileEmailRC("rc@gmail.com")
        settingsObj.UpdateSettingsXmlFilePwsId("ID")
        settingsObj.UpdateSettingsXmlFileMisc("l")
        settingsObj.UpdateSettingsXmlFileFnsb("0")
        settingsObj.UpdateSettingsXmlFileSingleElement("ShowWheelKey", "7")
        settingsObj.UpdateSettingsXmlFileSingleElement("AutoStart", True)
        ' The seven general values land in order on the first seven names checked below, with
        ' booleans written as True or False.
        settingsObj.UpdateSettingsXmlFileGeneral(False, 1, 2, True, False, False, True)
        ' The next four: AutoStart, ShowSplashScreen, DescripsListShowingStyle and FormColor.
        settingsObj.UpdateSettingsXmlFileGeneralMore(False, False, 2, -1)

        Dim xe As XElement = Reread()
        Assert.Equal({"SN", "tc@gmail.com", "rc@gmail.com", "ID", "l", "0"},
                     {"SerialNumber", "EmailTC", "EmailRC", "PwsId", "Miscellaneous", "FnsbW"}.Select(Function(t) xe.Element(t).Value))
        Assert.Equal({"False", "1", "2", "True", "False", "False", "True", "False", "False", "2", "-1"},
                     {"PlanetWheelOn", "ShowWheelKey", "SwitchWheelKey", "MouseWheel2ShowWhenHidden", "MouseEnterPlanet2ExecuteCmd",
                      "HideSwitchOrLMB2ExecuteCmd", "SetCurrent4NewAddedWheel", "AutoStart", "ShowSplashScreen",
                      "DescripsListShowingStyle", "FormColor"}.Select(Function(t) xe.Element(t).Value))

        ' The wheel name becomes the Apps element's CurWheelName; the wheels are expected in the
        ' order given.
        settingsObj.UpdateSettingsXmlFileWheelSetups("Editor", "Wheel B", WheelSetups(settingsObj))
        Dim apps As XElement = Reread().Element("Apps")
        Assert.Equal("Wheel B", apps.Attribute("CurWheelName").Value)
        Assert.Equal({"Wheel A", "Wheel B"}, apps.Elements("App").Single().Elements("Wheel").Select(Function(w) w.Attribute("Name").Value))
    End Sub

    <Fact>
    Public Sub UpdateSettingsXmlFileWritesGeneralOptionsAndWheelSetupsInOneSave()
        Dim settingsObj As New Settings(xmlPath)
        ' One call takes the general values, the current app and wheel names and the setups, and
        ' saves them together.
        settingsObj.UpdateSettingsXmlFile(False, 3, 4, True, False, False, True, "Editor", "Wheel A", WheelSetups(settingsObj))

        Dim xe As XElement = Reread()
        Assert.Equal("False", xe.Element("PlanetWheelOn").Value)
        Assert.Equal("4", xe.Element("SwitchWheelKey").Value)
        Dim app As XElement = xe.Element("Apps").Elements("App").Single()
        Assert.Equal("Editor", app.Attribute("Name").Value)
        Assert.Equal("Editor", xe.Element("Apps").Attribute("CurAppName").Value)
        ' Both wheels keep the changed planet count and the 26 default shortcut items.
        Assert.Equal({"5", "5"}, app.Elements("Wheel").Select(Function(w) w.Element("PlanetCount").Value))
        Assert.Equal(26, app.Element("Wheel").Element("SCkeysList").Elements("Item").Count())
    End Sub

    <Fact>
    Public Sub WithoutSaveMethodsChangeNothingOnDiskUntilASave()
        Dim settingsObj As New Settings(xmlPath)
        ' WithoutSave changes stay in memory; the file still holds the defaults, whose
        ' PlanetWheelOn is a lower-case "true".
        settingsObj.UpdateSettingsXmlFileGeneralWithoutSave(False, 1, 2, True, False, False, True)
        settingsObj.UpdateSettingsXmlFileWheelSetupsWithoutSave("Editor", "Wheel A", WheelSetups(settingsObj))
        Assert.Equal("true", Reread().Element("PlanetWheelOn").Value)
        Assert.Equal(PwsStrings.appName, Reread().Element("Apps").Attribute("CurAppName").Value)

        ' The next saving update writes the file, and the earlier unsaved changes reach it along
        ' with it.
        settingsObj.UpdateSettingsXmlFileMisc("l")
        Assert.Equal("False", Reread().Element("PlanetWheelOn").Value)
        Assert.Equal("Editor", Reread().Element("Apps").Attribute("CurAppName").Value)
    End Sub

End Class
