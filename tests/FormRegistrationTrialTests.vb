''' <summary>
''' The registration/trial dialog as FormMain's start opens it, against the vendor server's stand-in.
''' </summary>
Public Class FormRegistrationTrialTests

    ''' <summary>
    ''' 29 characters, five five-character groups and four dashes, which passes the dialog's trial
    ''' code format.
    ''' </summary>
    Private Const WellFormedTC As String = "ABCDE-12345-ABCDE-12345-ABCDE"
    ''' <summary>
    ''' 34 characters, five six-character groups and four dashes, the length FormMain takes for a
    ''' purchased code.
    ''' </summary>
    Private Const WellFormedRC As String = "ABCDEF-123456-ABCDEF-123456-ABCDEF"

    <Fact>
    Public Sub GetTrialCodeShowsTheRefusalForAValidEmailAndSendsNothingForAnInvalidOne()
        OnOwnThread(Sub() Start(Sub(dlg)
                                    Using boxes As New Boxes
                                        dlg.cboEmailTC.Text = "alice@gmail.com"
                                        ' A valid address is first confirmed, with Boxes answering
                                        ' Yes, then sent as GenerateSn4Trial; the server issues no
                                        ' code, so its refusal naming the address is the second
                                        ' box and the code box stays empty.
                                        dlg.btnGetTC.PerformClick()
                                        Assert.Equal(2, boxes.Seen.Count)
                                        Assert.StartsWith(PwsStrings.msgConfirm & ": " & PwsStrings.msg4GetTCconfirmEmail1, boxes.Seen(0))
                                        Assert.Matches("^" & PwsStrings.msgInfo & ": .*alice@gmail\.com", boxes.Seen(1))
                                        ' SnType=E because Start runs the English version by
                                        ' default.
                                        Assert.Equal("GenerateSn4Trial Requester=PlanetWheelShortcuts Email=alice@gmail.com SnType=E", Requests().Last())
                                        Assert.Equal("", dlg.txtTC.Text)

                                        Dim sent As Integer = Requests().Length
                                        ' An address without "@" is rejected before any request,
                                        ' so the request count is unchanged.
                                        dlg.cboEmailTC.Text = "alice"
                                        dlg.btnGetTC.PerformClick()
                                        Assert.Equal(PwsStrings.msgPrompt & ": " & PwsStrings.msgInvalidEmailFormat, boxes.Seen(2))
                                        Assert.Equal(sent, Requests().Length)
                                    End Using
                                End Sub))
    End Sub

    <Fact>
    Public Sub TryItAsksForACodeAndStaysOpenOnRefusalAndEndsARefusedCode()
        OnOwnThread(Sub() Start(Sub(dlg)
                                    Using boxes As New Boxes
                                        ' With no code typed, Try requests a trial code with
                                        ' Email=pws; the refusal keeps the dialog open.
                                        dlg.btnTry.PerformClick()
                                        Assert.StartsWith("GenerateSn4Trial Requester=PlanetWheelShortcuts Email=pws ", Requests().Last())
                                        Assert.Equal(PwsStrings.msgInfo, boxes.Seen.Single().Split(":"c)(0))
                                        Assert.True(dlg.Visible)

                                        Dim fm As FormMain = Global.PlanetWheelShortcuts.My.MyProject.Forms.FormMain
                                        fm.TryIt = True
                                        dlg.txtTC.Text = WellFormedTC
                                        ' A typed well-formed code is checked with CheckSn4Trial;
                                        ' the second box is the end-of-trial message rather than
                                        ' the refusal text, and the dialog closes.
                                        dlg.btnTry.PerformClick()
                                        Assert.StartsWith("CheckSn4Trial Requester=PlanetWheelShortcuts Sn=" & WellFormedTC, Requests().Last())
                                        Assert.Equal(PwsStrings.msgInfo & ": " & PwsStrings.msgChkData4TrialFailEndTime, boxes.Seen(1))
                                        Assert.False(dlg.Visible)
                                    End Using
                                End Sub))
    End Sub

    <Fact>
    Public Sub RegisterRejectsAMalformedCodeAndStoresNoRefusedOne()
        OnOwnThread(Sub() Start(Sub(dlg)
                                    Using boxes As New Boxes
                                        ' pnlRC, which holds the registration controls, is
                                        ' disabled until rdoReg is checked.
                                        dlg.rdoReg.Checked = True
                                        ' A 13-character fragment fails the format check, and that
                                        ' prompt is the only box.
                                        dlg.txtRC.Text = "ABCDEF-123456"
                                        dlg.btnReg.PerformClick()
                                        Assert.Equal(PwsStrings.msgPrompt & ": " & PwsStrings.msgWrongInput4RC, boxes.Seen.Single())

                                        dlg.txtRC.Text = WellFormedRC
                                        dlg.btnReg.PerformClick()
                                        ' The well-formed code goes out with an empty Email and
                                        ' the default file's Misc of 1.
                                        Assert.Equal("CheckSn4Purch Requester=PlanetWheelShortcuts Sn=" & WellFormedRC & " SnType=E Email= Misc=1", Requests().Last())
                                        Assert.Matches("^" & PwsStrings.msgInfo & ": .*" & WellFormedRC, boxes.Seen(1))
                                        ' The refused code is not written to SerialNumber, and the
                                        ' dialog stays open for another try.
                                        Assert.Equal("", Stored("SerialNumber"))
                                        Assert.True(dlg.Visible)
                                    End Using
                                End Sub))
    End Sub

    <Fact>
    Public Sub GetRegistrationCodeInTheChineseVersionChecksTheEmailAndShowsTheUnpaidAnswer()
        OnOwnThread(Sub() Start(Sub(dlg)
                                    Using boxes As New Boxes
                                        dlg.rdoReg.Checked = True
                                        Dim sent As Integer = Requests().Length
                                        ' Without "@", the Chinese version shows the format and
                                        ' email-required messages in one box and sends nothing.
                                        dlg.cboEmailRC.Text = "bob"
                                        dlg.btnGetRC.PerformClick()
                                        Assert.Equal(PwsStrings.msgPrompt & ": " & PwsStrings.msgInvalidEmailFormat & vbCrLf & PwsStrings.msgEmailRequired, boxes.Seen.Single())
                                        Assert.Equal(sent, Requests().Length)

                                        dlg.cboEmailRC.Text = "bob@qq.com"
                                        ' A valid address is confirmed, then sent as
                                        ' GenerateSn4Purch with SnType=S, an empty AffiID and a
                                        ' 730-day period; the unpaid answer names the address.
                                        dlg.btnGetRC.PerformClick()
                                        Assert.StartsWith(PwsStrings.msgConfirm & ": " & PwsStrings.msg4GetRCconfirmEmail1, boxes.Seen(1))
                                        Assert.Equal("GenerateSn4Purch Requester=PlanetWheelShortcuts Email=bob@qq.com SnType=S AffiID= Period=730", Requests().Last())
                                        Assert.Matches("^" & PwsStrings.msgInfo & ": .*bob@qq\.com", boxes.Seen(2))
                                    End Using
                                End Sub, enVersion:=False))
    End Sub

    <Fact>
    Public Sub InputAidsCompleteTheEmailShowThePromptAndSwitchPanels()
        OnOwnThread(Sub() Start(Sub(dlg)
                                    ' A partial domain after "@" is completed on drop-down into
                                    ' twelve suggestions that keep the part before "@", with
                                    ' gmail.com first.
                                    dlg.cboEmailTC.Text = "carol@hot"
                                    Raise(dlg.cboEmailTC, "OnDropDown")
                                    Dim items As String() = dlg.cboEmailTC.Items.Cast(Of String).ToArray()
                                    Assert.Equal(12, items.Length)
                                    Assert.Equal("carol@gmail.com", items(0))
                                    Assert.All(items, Sub(item) Assert.StartsWith("carol@", item))

                                    Dim prompt As String = dlg.txtRC.Text
                                    ' The code box starts with its prompt, equal to its Tag;
                                    ' entering clears it, and leaving it empty brings the prompt
                                    ' back.
                                    Assert.Equal(dlg.txtRC.Tag, prompt)
                                    Raise(dlg.txtRC, "OnEnter")
                                    Assert.Equal("", dlg.txtRC.Text)
                                    Raise(dlg.txtRC, "OnLeave")
                                    Assert.Equal(prompt, dlg.txtRC.Text)

                                    Assert.False(dlg.pnlRC.Enabled)
                                    ' Checking rdoReg brings pnlRC to the front as child 0,
                                    ' enables it and disables pnlTC.
                                    dlg.rdoReg.Checked = True
                                    Assert.Equal(0, dlg.Controls.GetChildIndex(dlg.pnlRC))
                                    Assert.True(dlg.pnlRC.Enabled)
                                    Assert.False(dlg.pnlTC.Enabled)
                                End Sub))
    End Sub

    <Fact>
    Public Sub ClosingSavesTheValidEmailsOnly()
        OnOwnThread(Sub()
                        ' The harness closes the dialog, and closing saves each email box only
                        ' when its text is a valid address; an invalid one leaves the stored value
                        ' as it was.
                        Start(Sub(dlg)
                                  dlg.cboEmailTC.Text = "dave@gmail.com"
                                  dlg.cboEmailRC.Text = "dave@"
                              End Sub)
                        Assert.Equal("dave@gmail.com", Stored("EmailTC"))
                        Assert.Equal("", Stored("EmailRC"))
                        ' keepSettings keeps the first run's file, so the entry that the invalid
                        ' text left alone still shows.
                        Start(Sub(dlg)
                                  dlg.cboEmailTC.Text = "eve"
                                  dlg.cboEmailRC.Text = "eve@qq.com"
                              End Sub, keepSettings:=True)
                        Assert.Equal("dave@gmail.com", Stored("EmailTC"))
                        Assert.Equal("eve@qq.com", Stored("EmailRC"))
                    End Sub)
    End Sub

End Class
