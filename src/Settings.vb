' Loads an XML settings file, or creates one with default values, and keeps it in memory as a
' single XElement tree that every method reads and edits. The constructor calls InitSettingsXElem
' at once, so a new file may be written to disk while the object is being built. Each update
' method sets the text of existing child elements and then saves the whole tree back to the same
' path. Wheel setups are a dictionary keyed by app name and then by wheel name, and they are
' written as Apps/App/Wheel/SCkeysList/Item. The WithoutSave variants change only the in-memory
' tree, so the change reaches disk only after some later call saves.
Imports System.Drawing
Imports System.Xml.Linq
Imports PlanetWheelShortcuts.ModTypeDef
Imports PlanetWheelShortcuts.My.Resources
Imports System.IO

Public Class Settings
    Public Class ValuePair
        Public Name As String
        Public State As Integer
    End Class


    ''' <summary>
    ''' Root element that every method reads and writes. Because it is publicly settable, an outside
    ''' caller can replace it, and the next save will write whatever tree it then holds.
    ''' </summary>
    Public Property SettingsXElem As XElement
    ''' <summary>
    ''' Path used both to load in InitSettingsXElem and as the target of every Save call.
    ''' </summary>
    Dim settingsXPath As String

    Public Sub New(xmlPath As String)
        settingsXPath = xmlPath

        InitSettingsXElem()
    End Sub

#Region "update settings-xml-file and -XElement"
    '=============== update settings-xml-file and -XElement =================

    Public Sub UpdateSettingsXmlFileEmailRC(emailRC As String)
        ' Each single-field updater requires the named child element to exist: Element returns
        ' Nothing when it is missing, and setting Value then throws. Every call rewrites the whole
        ' file, not just the one element.
        SettingsXElem.Element("EmailRC").Value = emailRC
        SettingsXElem.Save(settingsXPath)
    End Sub

    Public Sub UpdateSettingsXmlFileEmailTC(emailTC As String)
        SettingsXElem.Element("EmailTC").Value = emailTC
        SettingsXElem.Save(settingsXPath)
    End Sub

    Public Sub UpdateSettingsXmlFileSerialNum(serialNum As String)
        SettingsXElem.Element("SerialNumber").Value = serialNum
        SettingsXElem.Save(settingsXPath)
    End Sub

    Public Sub UpdateSettingsXmlFilePwsId(pwsId As String)
        SettingsXElem.Element("PwsId").Value = pwsId
        SettingsXElem.Save(settingsXPath)
    End Sub

    Public Sub UpdateSettingsXmlFileMisc(misc As String)
        SettingsXElem.Element("Miscellaneous").Value = misc
        SettingsXElem.Save(settingsXPath)
    End Sub

    Public Sub UpdateSettingsXmlFileFnsb(fnsb As String)
        SettingsXElem.Element("FnsbW").Value = fnsb
        SettingsXElem.Save(settingsXPath)
    End Sub

    ''' <summary>
    ''' elemTag must match an existing direct child of the root, for example "AutoStart"; the match
    ''' is case-sensitive.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileSingleElement(elemTag As String, val As String)
        SettingsXElem.Element(elemTag).Value = val
        SettingsXElem.Save(settingsXPath)
    End Sub
    ''' <summary>
    ''' CStr writes "True" or "False". The defaults in InitSettingsXElem are Boolean content that
    ''' XElement writes as "true" or "false", so code that reads these values back should accept
    ''' either casing.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileSingleElement(elemTag As String, val As Boolean)
        SettingsXElem.Element(elemTag).Value = CStr(val)
        SettingsXElem.Save(settingsXPath)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole Apps subtree from wheelSetups in the dictionaries' enumeration order. An
    ''' empty dictionary leaves Apps with its attributes and no App children. curAppName and
    ''' curWheelName are stored without being checked against the dictionary keys.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileWheelSetupsWithoutSave(curAppName As String, curWheelName As String, ByRef wheelSetups As Dictionary(Of String, Dictionary(Of String, PlanetWheelSetup)))
        Dim xeApp As XElement
        Dim xeWheel As XElement

        Dim xeApps As XElement = SettingsXElem.Element("Apps")
        ' RemoveNodes drops the child App elements but keeps the attributes. The CurAppName and
        ' CurWheelName attributes must already exist, or the assignments below throw.
        xeApps.RemoveNodes()
        xeApps.Attribute("CurAppName").Value = curAppName
        xeApps.Attribute("CurWheelName").Value = curWheelName

        For Each appName As String In wheelSetups.Keys
            xeApp = New XElement("App", New XAttribute("Name", appName))

            For Each wheelName As String In wheelSetups(appName).Keys
                xeWheel = CreateXElem4Wheel(wheelSetups(appName)(wheelName), wheelName)
                xeApp.Add(xeWheel)
            Next
            xeApps.Add(xeApp)
        Next
        xeApps = Nothing

    End Sub
    ''' <summary>
    ''' Same rebuild as the WithoutSave variant, followed by a single write to disk.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileWheelSetups(curAppName As String, curWheelName As String, ByRef wheelSetups As Dictionary(Of String, Dictionary(Of String, PlanetWheelSetup)))
        UpdateSettingsXmlFileWheelSetupsWithoutSave(curAppName, curWheelName, wheelSetups)
        SettingsXElem.Save(settingsXPath)
    End Sub
    ''' <summary>
    ''' Applies the general values and the wheel setups to the tree first, so the file is written
    ''' once and holds both changes together.
    ''' </summary>
    Public Sub UpdateSettingsXmlFile(planetWheelOn As Boolean, showWheelKey As Integer, switchWheelKey As Integer, mouseWheel2ShowWhenHidden As Boolean, mouseEnterPlanet2ExecuteCmd As Boolean, hideSwitchOrLMB2ExecuteCmd As Boolean, setCurrent4NewAddedWheel As Boolean, curAppName As String, curWheelName As String, ByRef wheelSetups As Dictionary(Of String, Dictionary(Of String, PlanetWheelSetup)))
        UpdateSettingsXmlFileGeneralWithoutSave(planetWheelOn, showWheelKey, switchWheelKey, mouseWheel2ShowWhenHidden, mouseEnterPlanet2ExecuteCmd, hideSwitchOrLMB2ExecuteCmd, setCurrent4NewAddedWheel)
        UpdateSettingsXmlFileWheelSetupsWithoutSave(curAppName, curWheelName, wheelSetups)

        SettingsXElem.Save(settingsXPath)
    End Sub
    ''' <summary>
    ''' Changes only the in-memory tree. A caller must save afterwards, for example through
    ''' UpdateSettingsXmlFile, before the values reach disk.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileGeneralWithoutSave(planetWheelOn As Boolean, showWheelKey As Integer, switchWheelKey As Integer, mouseWheel2ShowWhenHidden As Boolean, mouseEnterPlanet2ExecuteCmd As Boolean, hideSwitchOrLMB2ExecuteCmd As Boolean, setCurrent4NewAddedWheel As Boolean)
        SettingsXElem.Element("PlanetWheelOn").Value = CStr(planetWheelOn)
        SettingsXElem.Element("ShowWheelKey").Value = CStr(showWheelKey)
        SettingsXElem.Element("SwitchWheelKey").Value = CStr(switchWheelKey)
        SettingsXElem.Element("MouseWheel2ShowWhenHidden").Value = CStr(mouseWheel2ShowWhenHidden)
        SettingsXElem.Element("MouseEnterPlanet2ExecuteCmd").Value = CStr(mouseEnterPlanet2ExecuteCmd)
        SettingsXElem.Element("HideSwitchOrLMB2ExecuteCmd").Value = CStr(hideSwitchOrLMB2ExecuteCmd)
        SettingsXElem.Element("SetCurrent4NewAddedWheel").Value = CStr(setCurrent4NewAddedWheel)
    End Sub

    ''' <summary>
    ''' Writes the same seven elements as UpdateSettingsXmlFileGeneralWithoutSave and then saves.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileGeneral(planetWheelOn As Boolean, showWheelKey As Integer, switchWheelKey As Integer, mouseWheel2ShowWhenHidden As Boolean, mouseEnterPlanet2ExecuteCmd As Boolean, hideSwitchOrLMB2ExecuteCmd As Boolean, setCurrent4NewAddedWheel As Boolean)

        SettingsXElem.Element("PlanetWheelOn").Value = CStr(planetWheelOn)
        SettingsXElem.Element("ShowWheelKey").Value = CStr(showWheelKey)
        SettingsXElem.Element("SwitchWheelKey").Value = CStr(switchWheelKey)
        SettingsXElem.Element("MouseWheel2ShowWhenHidden").Value = CStr(mouseWheel2ShowWhenHidden)
        SettingsXElem.Element("MouseEnterPlanet2ExecuteCmd").Value = CStr(mouseEnterPlanet2ExecuteCmd)
        SettingsXElem.Element("HideSwitchOrLMB2ExecuteCmd").Value = CStr(hideSwitchOrLMB2ExecuteCmd)
        SettingsXElem.Element("SetCurrent4NewAddedWheel").Value = CStr(setCurrent4NewAddedWheel)

        SettingsXElem.Save(settingsXPath)
    End Sub

    ''' <summary>
    ''' formColor is stored as the signed ARGB integer of the colour, the same form as the default
    ''' built from KnownColor.Control.
    ''' </summary>
    Public Sub UpdateSettingsXmlFileGeneralMore(autoStart As Boolean, showSplashScreen As Boolean, descripsListShowingStyle As Integer, formColor As Int32)
        SettingsXElem.Element("AutoStart").Value = CStr(autoStart)
        SettingsXElem.Element("ShowSplashScreen").Value = CStr(showSplashScreen)
        SettingsXElem.Element("DescripsListShowingStyle").Value = CStr(descripsListShowingStyle)
        SettingsXElem.Element("FormColor").Value = CStr(formColor)

        SettingsXElem.Save(settingsXPath)
    End Sub

#End Region

#Region "initializing settings related variables from xml-file with linq"
    '=============== initializing settings related variables from xml-file with linq =================


    Private Sub InitSettingsXElem()
        ' An existing file is used exactly as loaded. No defaults are merged into it, so any
        ' element missing from an older file stays missing, and the updaters that need it will
        ' fail.
        If File.Exists(settingsXPath) Then
            SettingsXElem = XElement.Load(settingsXPath)
            Exit Sub
        End If
        ' Initial names come from the string resources. The wheel name is that resource text with
        ' " 1" appended.
        Dim initAppName As String = PwsStrings.appName
        Dim initwheelName As String = PwsStrings.wheelName & " 1"

        ' Default document. The element order here is how a new file is laid out; the updaters
        ' look elements up by name and do not depend on that order.
        SettingsXElem = New XElement(
                        "Settings",
                        New XElement("SerialNumber", ""),
                        New XElement("EmailTC", ""),
                        New XElement("EmailRC", ""),
                        New XElement("Miscellaneous", "1"),
                        New XElement("AutoStart", False),
                        New XElement("ShowSplashScreen", True),
                        New XElement("DescripsListShowingStyle", 3),
                        New XElement("FormColor", Drawing.Color.FromKnownColor(KnownColor.Control).ToArgb()),
                        New XElement("PlanetWheelOn", True),
                        New XElement("ShowWheelKey", 0),
                        New XElement("SwitchWheelKey", 0),
                        New XElement("MouseWheel2ShowWhenHidden", False),
                        New XElement("MouseEnterPlanet2ExecuteCmd", True),
                        New XElement("HideSwitchOrLMB2ExecuteCmd", True),
                        New XElement("SetCurrent4NewAddedWheel", False),
                        New XElement("FnsbW", "1"),
                        New XElement("PwsId", ""),
                        New XElement("Apps", New XAttribute("CurAppName", initAppName), New XAttribute("CurWheelName", initwheelName), New XElement("App", New XAttribute("Name", initAppName)))
                        )

        Dim wheelSetup As New PlanetWheelSetup
        Dim xeWheel As XElement
        Dim xeApp As XElement

        ' The only App element at this point is the one created just above, so First cannot fail
        ' here.
        xeApp = SettingsXElem.Element("Apps").Elements("App").First
        ' Fills a fresh setup with defaults before it is serialized as the first wheel.
        InitSetupVars4Wheel(wheelSetup)
        xeWheel = CreateXElem4Wheel(wheelSetup, initwheelName)
        xeApp.Add(xeWheel)

        ' Saving here means the next start takes the File.Exists branch and loads this file.
        SettingsXElem.Save(settingsXPath)

    End Sub

    ''' <summary>
    ''' Sets the default wheel values: one planet, size 33, blue planet and orbit colours, letters
    ''' and orbit shown, and the wheel marked as current.
    ''' </summary>
    Friend Sub InitSetupVars4Wheel(ByRef wheelSetup As PlanetWheelSetup)
        With wheelSetup
            .planetCount = 1
            .planetSize = 33
            .planetOrient = 0
            .planetColor = Drawing.Color.Blue.ToArgb()
            .orbitColor = Drawing.Color.Blue.ToArgb()

            .showLetter = True
            .showOrbit = True
            .isCurWheel = True

            .listSCkeys = New List(Of String())
            ' Adds 26 default shortcut entries. Each is {command name, "{}", "1"}, which
            ' CreateXElem4SCkeysList writes as CommandName, CommandSCkeys and CommandSCrepeat.
            For i As Integer = 1 To 26
                .listSCkeys.Add(New String() {PwsStrings.commandName, "{}", "1"})
            Next

        End With

    End Sub

    ''' <summary>
    ''' Serializes one wheel under a Name attribute. isCurWheel is not written; which wheel is
    ''' current is stored only in the CurWheelName attribute on Apps.
    ''' </summary>
    Private Function CreateXElem4Wheel(wheelSetup As PlanetWheelSetup, wheelName As String) As XElement
        Dim xeWheel As XElement

        With wheelSetup
            xeWheel = New XElement("Wheel",
                                    New XAttribute("Name", wheelName),
                                    New XElement("PlanetCount", .planetCount),
                                    New XElement("PlanetSize", .planetSize),
                                    New XElement("PlanetOrient", .planetOrient),
                                    New XElement("PlanetColor", .planetColor),
                                    New XElement("OrbitColor", .orbitColor),
                                    New XElement("ShowLetter", .showLetter),
                                    New XElement("ShowOrbit", .showOrbit),
                                    CreateXElem4SCkeysList(.listSCkeys)
                                    )
        End With

        Return xeWheel
    End Function

    ''' <summary>
    ''' Each array must have at least three elements: indexes 0, 1 and 2 become the three child
    ''' elements, any further elements are ignored, and a shorter array throws. The return type is
    ''' Object but the value is always an XElement, which the XElement constructor accepts as
    ''' content.
    ''' </summary>
    Private Function CreateXElem4SCkeysList(ByRef listSCkeys As List(Of String())) As Object
        Dim xeSCkeysList As New XElement("SCkeysList")

        For Each scList As String() In listSCkeys
            xeSCkeysList.Add(New XElement("Item",
                                            New XElement("CommandName", scList(0)),
                                            New XElement("CommandSCkeys", scList(1)),
                                            New XElement("CommandSCrepeat", scList(2))
                                            )
            )
        Next

        Return xeSCkeysList
    End Function


#End Region


End Class
