''' <summary>
''' FormMain's start, its about box and its licence rules.
''' </summary>
Public Class FormMainTests

    <Fact>
    Public Sub StartWritesTheDefaultSettingsAndOpensTheTrialDialog()
        ' A thread of its own gives the test a fresh default FormMain.
        OnOwnThread(Sub()
                        ' With no serial stored, no check runs and the dialog opens with an empty
                        ' trial code box.
                        Start(Sub(dlg) Assert.Equal("", dlg.txtTC.Text))
                        Dim apps As XElement = XElement.Load(SettingsPath).Element("Apps")
                        Dim wheel As XElement = apps.Elements("App").Single().Elements("Wheel").Single()
                        Assert.Equal(PwsStrings.appName, apps.Element("App").Attribute("Name").Value)
                        Assert.Equal(PwsStrings.wheelName & " 1", wheel.Attribute("Name").Value)
                        ' A fresh file holds one app with one wheel, named wheelName plus " 1",
                        ' holding 26 shortcut items.
                        Assert.Equal(26, wheel.Element("SCkeysList").Elements("Item").Count())
                    End Sub)
    End Sub

    <Fact>
    Public Sub StartChecksAStoredCodeAndOpensTheDialogWhenTheServerRefusesIt()
        OnOwnThread(Sub()
                        Dim rc As String = "ABCDEF-123456-ABCDEF-123456-ABCDEF", tc As String = "ABCDE-12345-ABCDE-12345-ABCDE"
                        ' The first start writes a default file; storing a 34-character code sends
                        ' the next start down the purchase check.
                        Start().UpdateSettingsXmlFileSerialNum(rc)
                        Using boxes As New Boxes
                            ' The refused check leaves Registered False, so the dialog opens, with
                            ' an empty box since only a failed trial check fills it.
                            Start(Sub(dlg) Assert.Equal("", dlg.txtTC.Text), keepSettings:=True)
                            Assert.StartsWith("CheckSn4Purch Requester=PlanetWheelShortcuts Sn=" & rc & " SnType=E", Requests().Last())
                            ' The refusal text includes the code and carries the msgInfo caption.
                            Assert.Matches("^" & PwsStrings.msgInfo & ": .*" & rc, boxes.Seen.Single())
                        End Using

                        ' The default instance is still the form the previous Start made; its
                        ' 29-character trial code takes the trial check next.
                        Global.PlanetWheelShortcuts.My.MyProject.Forms.FormMain.UpdateSettingsXmlFileSerialNum(tc)
                        Using boxes As New Boxes
                            Dim fm As FormMain = Start(Sub(dlg) Assert.Equal(tc, dlg.txtTC.Text), keepSettings:=True)
                            Assert.Equal("CheckSn4Trial Requester=PlanetWheelShortcuts Sn=" & tc & " Cnt=1 Misc=1", Requests().Last())
                            Assert.Matches("^" & PwsStrings.msgInfo & ": .*" & tc, boxes.Seen.Single())
                            ' Set by the failed trial check, which is also why the dialog opened
                            ' with the code.
                            Assert.True(fm.checkData4TrialFailed)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub RegistrationFromTheAboutBoxRejectsAMalformedCodeAndStoresNoRefusedOne()
        OnOwnThread(Sub()
                        Dim fm As FormMain = Start()
                        Dim rc As String = "ABCDEF-123456-ABCDEF-123456-ABCDEF"
                        Using boxes As New Boxes
                            ' Nested WhenOpen calls: the main form's button opens the about box,
                            ' whose own button opens the registration form.
                            WhenOpen(Of FormAbout)(Sub(about)
                                                       Assert.Equal(PwsStrings.strStatusTrial, about.lblRegStatus.Text)
                                                       WhenOpen(Of FormRegistration)(Sub(reg)
                                                                                         ' Lower-case letters fail the format check with
                                                                                         ' msgWrongInput4RC; the upper-case code passes it
                                                                                         ' and is sent.
                                                                                         reg.txtPurchasedSN.Text = "abcdef-123456-abcdef-123456-abcdef"
                                                                                         reg.btnRegister.PerformClick()
                                                                                         reg.txtPurchasedSN.Text = rc
                                                                                         reg.btnRegister.PerformClick()
                                                                                         reg.Close()
                                                                                     End Sub, AddressOf about.btnRegister.PerformClick)
                                                       about.Close()
                                                   End Sub, AddressOf fm.btnAbout.PerformClick)
                            Assert.Equal(PwsStrings.msgPrompt & ": " & PwsStrings.msgWrongInput4RC, boxes.Seen(0))
                            Assert.Equal("CheckSn4Purch Requester=PlanetWheelShortcuts Sn=" & rc & " SnType=E Email= Misc=1", Requests().Last())
                            Assert.Matches("^" & PwsStrings.msgInfo & ": .*" & rc, boxes.Seen(1))
                        End Using
                        ' A refused code is neither stored nor turned into a PwsId, and
                        ' RegWhileTryIt stays False.
                        Assert.Equal("", Stored("SerialNumber"))
                        Assert.Equal("", Stored("PwsId"))
                        Assert.False(fm.RegWhileTryIt)
                    End Sub)
    End Sub

    <Fact>
    Public Sub PwsIdMatchesOnlyTheStoredTrialCodeUntilUpdatePwsIdEmptiesIt()
        OnOwnThread(Sub()
                        Dim fm As FormMain = Start()
                        Dim tc As String = "ABCDE-12345-ABCDE-12345-ABCDE"
                        ' A fresh file's PwsId is empty, so no code matches.
                        Assert.False(fm.CheckPwsId4Tc(tc))
                        fm.UpdateSettingsXmlFilePwsId(fm.CalcPwsId4mTc(tc))
                        Assert.True(fm.CheckPwsId4Tc(tc))
                        ' Only the code the ID was computed from matches; changing its last letter
                        ' breaks the match.
                        Assert.False(fm.CheckPwsId4Tc("ABCDE-12345-ABCDE-12345-ABCDF"))
                        Using boxes As New Boxes
                            ' UpdatePwsId shows the end-of-trial message and empties the stored
                            ' ID, after which the same code fails again.
                            fm.UpdatePwsId()
                            Assert.Equal(PwsStrings.msgInfo & ": " & PwsStrings.msgChkData4TrialFailEndTime, boxes.Seen.Single())
                        End Using
                        Assert.Equal("", Stored("PwsId"))
                        Assert.False(fm.CheckPwsId4Tc(tc))
                    End Sub)
    End Sub

End Class
