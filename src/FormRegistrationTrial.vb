Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Registration and trial dialog. The user either enters an RC to register, or gets and uses a
''' trial code. FormMain's Registered and TryIt flags are cleared on load, and on close they decide
''' whether the program keeps running. Network requests run synchronously on the UI thread between
''' PrepareFetchingCode and FinishFetchingCode.
''' </summary>
Public Class FormRegistrationTrial

    ''' <summary>
    ''' Mail domain suffixes, each starting with "@". InitVars fills this according to
    ''' FormMain.enVersion, and it must be set before InitCtrls and the drop-down handler read it.
    ''' </summary>
    Private domainNames() As String
    ''' <summary>
    ''' Remaining attempts for the recursive retry on WebException. GenerateRCandSend and
    ''' CheckEmailRC share the second counter.
    ''' </summary>
    Private numTries4GetTC As Integer = 5, numTries4GenerateRC As Integer = 5

#Region " Methods "

    ''' <summary>
    ''' Opens an external order page in the default browser through the shell; nothing waits for the
    ''' result.
    ''' </summary>
    Private Sub GetRCviaRegSky()
        Process.Start("http://www.regsky.com/index.php?c=cart&a=order&zc_id=REGSKY_SHOP_ID")
    End Sub

    Private Sub GetRCviaShareBank()
        Process.Start("http://www.sharebank.com.cn/soft/softbuy.php?soid=SHAREBANK_SOFT_ID")
    End Sub

    ''' <summary>
    ''' Validates the RC email box and asks the user to confirm the address, then requests a
    ''' purchase code for the chosen period. A failed check returns before the server is contacted.
    ''' </summary>
    Private Sub GetRCviaQuateVia()

        Dim email = Trim(cboEmailRC.Text)

        ' Format is checked before length, so a malformed address over 50 characters gets the
        ' format message, not the length one.
        If Not CheckEmailFormat(email) Then
            MessageBox.Show(My.Resources.PwsStrings.msgInvalidEmailFormat & vbCrLf _
                            & My.Resources.PwsStrings.msgEmailRequired, My.Resources.PwsStrings.msgPrompt, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf email.Length > 50 Then
            MessageBox.Show(My.Resources.PwsStrings.msgExceedMaxNumChars, My.Resources.PwsStrings.msgPrompt, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If MessageBox.Show(My.Resources.PwsStrings.msg4GetRCconfirmEmail1 & vbCrLf & vbCrLf & _
                           "    " & email & vbCrLf & vbCrLf & _
                           My.Resources.PwsStrings.msg4GetRCconfirmEmail2, _
                           My.Resources.PwsStrings.msgConfirm, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

            ' snType is always "S" here and affiID is always empty; only Period differs by radio
            ' button, and the third value is sent whenever neither the one-year nor the two-year
            ' button is checked.
            Dim snType As String = "S", period As String, affiID As String

            If rdoOneYear.Checked Then
                period = "365"
                affiID = ""
            ElseIf rdoTwoYear.Checked Then
                period = "730"
                affiID = ""
            Else
                period = "20000"
                affiID = ""
            End If
            ' These three calls must stay in this order: the panel is shown and painted, the
            ' request blocks until it returns or its retries run out, then the controls are
            ' restored.
            PrepareFetchingCode("注册码和付款码发送中... 大概需要5秒钟，请耐心等待！")
            GenerateRCandSend(email, snType, affiID, period)
            FinishFetchingCode()
        End If

    End Sub

    ''' <summary>
    ''' Accepts exactly six characters, each a digit or an uppercase letter; lowercase letters or
    ''' surrounding spaces make it fail.
    ''' </summary>
    Private Function CheckCouponFormat(ByVal coupon As String) As Boolean

        Dim r As Regex = New Regex("^[\dA-Z]{6}$")
        If r.IsMatch(coupon) Then
            Return True
        End If

        Return False

    End Function

    Private Function CheckEmailFormat(ByVal email As String) As Boolean

        Dim r As Regex = New Regex("^[\w\.\-]+@[\w\-]+(\.\w{2,4})+$")
        If r.IsMatch(email) Then
            Return True
        End If

        Return False

    End Function

    Private Function CheckVCformat(ByVal vc As String) As Boolean

        Dim s As String = vc
        ' Exactly three digits or uppercase letters; CheckEmailRC treats a server reply of this
        ' shape as success.
        Dim r As Regex = New Regex("^[\dA-Z]{3}$")
        If r.IsMatch(s) Then
            Return True
        End If

        Return False

    End Function

    Private Function CheckRCformat(ByVal rc As String) As Boolean

        Dim s As String = rc

        ' Five groups of six digits or uppercase letters joined by hyphens, 34 characters in all
        ' (5×6 plus 4 hyphens).
        Dim r As Regex = New Regex("^([\dA-Z]{6}-){4}[\dA-Z]{6}$")
        If r.IsMatch(s) Then
            Return True
        End If

        Return False

    End Function

    Private Function CheckTCformat(ByVal tc As String) As Boolean

        Dim s As String = tc

        ' Five groups of five, 29 characters in all (5×5 plus 4 hyphens). GetTCtoEmail uses this
        ' to tell a code reply from a message reply.
        Dim r As Regex = New Regex("^([\dA-Z]{5}-){4}[\dA-Z]{5}$")
        If r.IsMatch(s) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Locks the mode radio buttons so the visible panel cannot switch mid-request, and raises the
    ''' progress panel over the others.
    ''' </summary>
    Private Sub PrepareFetchingCode(ByVal prompt As String)

        rdoReg.Enabled = False
        rdoTry.Enabled = False
        Me.lblFetchingCode.Text = prompt
        pnlFetchingCode.BringToFront()
        ' Forces an immediate repaint, because the synchronous request that follows keeps the
        ' message loop from painting the panel.
        Refresh()

    End Sub

    ''' <summary>
    ''' Undoes PrepareFetchingCode. Call it after the request returns on every path, since the
    ''' request methods catch their own WebException and always return normally.
    ''' </summary>
    Private Sub FinishFetchingCode()

        rdoReg.Enabled = True
        rdoTry.Enabled = True
        Me.lblFetchingCode.Text = ""
        pnlFetchingCode.SendToBack()

    End Sub

    ''' <summary>
    ''' The three ShowMsg4 helpers differ only in the resource text shown; each is called once its
    ''' retry counter reaches zero.
    ''' </summary>
    Private Sub ShowMsg4GetTCexception()

        MessageBox.Show(My.Resources.PwsStrings.msg4GetTCexception, _
                        My.Resources.PwsStrings.msgException, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ShowMsg4GetRCexception()

        MessageBox.Show(My.Resources.PwsStrings.msg4GetRCexception, _
                        My.Resources.PwsStrings.msgException, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ShowMsg4OpenFormBuyRCexception()

        MessageBox.Show(My.Resources.PwsStrings.msg4OpenFormBuyRCException, _
                        My.Resources.PwsStrings.msgException, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Requests a trial code for the given email and snType with a GET. A reply that matches
    ''' CheckTCformat goes into txtTC; any other reply is shown to the user as the server's message.
    ''' </summary>
    Private Sub GetTCtoEmail(ByVal email As String, ByVal snType As String)

        Dim request As WebRequest
        Dim url As String

        url = "http://www.quatevia.example/interaction_pws/GenerateSn4Trial.asp?Requester=PlanetWheelShortcuts"
        'Email=***@gmail.com&SnType=S"
        url = url & "&Email=" & email & "&SnType=" & snType
        request = WebRequest.Create(url)
        Try
            Dim response As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            Dim info As String = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            response.Close()
            If CheckTCformat(info) Then
                ' btnTry_Click reads txtTC right after this call, so writing here is how a fetched
                ' code reaches it.
                txtTC.Text = info
            Else
                MessageBox.Show(info, My.Resources.PwsStrings.msgInfo, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Resets the attempts after any reply, including a message reply.
            numTries4GetTC = 5
        Catch ex As WebException
            ' Each WebException costs one attempt. Starting from 5, the first call plus four
            ' nested retries make at most five requests, and each failure is followed by a 500 ms
            ' pause on the UI thread.
            numTries4GetTC -= 1
            Thread.Sleep(500)
            If numTries4GetTC > 0 Then
                GetTCtoEmail(email, snType)
            Else
                ShowMsg4GetTCexception()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Asks the server to generate a purchase code for the email and send it. The literal reply
    ''' "PWS" counts as success and shows the success resource text; any other reply is shown
    ''' verbatim.
    ''' </summary>
    Private Sub GenerateRCandSend(ByVal email As String, ByVal snType As String, _
                   ByVal affiID As String, ByVal period As String)

        Dim request As WebRequest
        Dim url As String

        url = "http://www.quatevia.example/interaction_pws/GenerateSn4Purch.asp?Requester=PlanetWheelShortcuts"
        'Email=***@gmail.com&SnType=S&AffiID=&Period=365"
        url = url & "&Email=" & email & "&SnType=" & snType & "&AffiID=" & affiID & _
                        "&Period=" & period
        request = WebRequest.Create(url)
        Try
            Dim response As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            Dim info As String = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            response.Close()
            If info <> "PWS" Then
                MessageBox.Show(info, My.Resources.PwsStrings.msgInfo, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(My.Resources.PwsStrings.msgGenerateRCsuccess, _
                                My.Resources.PwsStrings.msgInfo, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As WebException
            ' Same retry scheme as GetTCtoEmail: up to five attempts, 500 ms apart, each retry a
            ' nested call.
            numTries4GenerateRC -= 1
            Thread.Sleep(500)
            If numTries4GenerateRC > 0 Then
                GenerateRCandSend(email, snType, affiID, period)
            Else
                ShowMsg4GetRCexception()
            End If
        End Try
        ' This line also runs as each nested call unwinds, so the counter is back at 5 when the
        ' outermost call returns, whether it succeeded or gave up.
        numTries4GenerateRC = 5

    End Sub

    ''' <summary>
    ''' Sends email, snType and coupon to the purchase script. A three-character reply that passes
    ''' CheckVCformat opens FormBuyRC modally with the email, the coupon and that reply; anything
    ''' else is shown as a message.
    ''' </summary>
    Private Sub CheckEmailRC(ByVal email As String, ByVal snType As String, _
                             ByVal coupon As String)

        Dim request As WebRequest
        Dim url As String

        url = "http://www.quatevia.example/interaction_pws/GenerateSn4Purch.asp?Requester=PlanetWheelShortcuts"
        'Email=***@gmail.com&SnType=S&Coupon===="
        url = url & "&Email=" & email & "&SnType=" & snType & "&Coupon=" & coupon
        request = WebRequest.Create(url)
        Try
            Dim response As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            Dim info As String = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            response.Close()
            If CheckVCformat(info) Then
                Dim frmBuyRC As New FormBuyRC(email, coupon, info)
                frmBuyRC.ShowDialog()
                ' The form is passed to FormMain.DisposeFormAndEmptySpace through a Form-typed
                ' variable, and the result is assigned back to frmBuyRC.
                Dim frm As Form = frmBuyRC
                FormMain.DisposeFormAndEmptySpace(frm)
                frmBuyRC = frm
            Else
                MessageBox.Show(info, My.Resources.PwsStrings.msgInfo, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As WebException
            ' Shares numTries4GenerateRC with GenerateRCandSend. Each resets it to 5 when it
            ' completes, so a later call starts with five attempts.
            numTries4GenerateRC -= 1
            Thread.Sleep(500)
            If numTries4GenerateRC > 0 Then
                CheckEmailRC(email, snType, coupon)
            Else
                ShowMsg4OpenFormBuyRCexception()
            End If
        End Try
        numTries4GenerateRC = 5

    End Sub

    ''' <summary>
    ''' Rebuilds the combo's items as the text before "@" joined with each domain suffix. For
    ''' example, the text "bob@ab" gives "bob" followed by each entry of domainNames, in array
    ''' order.
    ''' </summary>
    Private Sub AppendEmailHead2CboItems(ByVal cbo As ComboBox)
        Dim lst As New List(Of String)
        If cbo.DroppedDown Then cbo.DroppedDown = False
        Dim emailHead As String = GetEmailHead(cbo.Text)
        Dim domainName As String
        ' Suggestions are collected into lst first, and the old items are cleared only when the
        ' new list is complete.
        For Each domainName In domainNames
            lst.Add(emailHead & domainName)
        Next
        cbo.Items.Clear()
        For Each item As String In lst
            cbo.Items.Add(item)
        Next

    End Sub

    ''' <summary>
    ''' Returns the text before the first "@", or the whole text if there is none. "bob@ab@cd" gives
    ''' "bob", and "bob" gives "bob".
    ''' </summary>
    Private Function GetEmailHead(ByVal txt As String)

        Dim i As Integer = txt.IndexOf("@")
        If i = -1 Then
            Return txt
        Else
            Return txt.Substring(0, i)
        End If

    End Function

    ''' <summary>
    ''' Tag holds the control's placeholder text, and an empty control shows it in the gray
    ''' ControlDark color. Every control passed here needs a non-null Tag, which SetTags4CtrlsEn or
    ''' SetTags4CtrlsCh supply before InitCtrls calls this.
    ''' </summary>
    Private Sub ShowPrompt(ByVal ctr As Control)

        If ctr.Text = "" Then
            ctr.Text = ctr.Tag.ToString
            ctr.ForeColor = Color.FromKnownColor(KnownColor.ControlDark)
        End If

    End Sub

    Friend Sub HidePrompt(ByVal ctr As Control)

        ' Clears only text equal to the placeholder, so a real entry is kept when the control gets
        ' focus.
        If ctr.Text = ctr.Tag.ToString Then
            ctr.Text = ""
            ctr.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If

    End Sub

    ''' <summary>
    ''' Loads the bare domain suffixes into both email combos; AppendEmailHead2CboItems later
    ''' prefixes them with what the user typed.
    ''' </summary>
    Private Sub LoadItems4cboEmailEn()

        cboEmailRC.Items.Clear()
        cboEmailTC.Items.Clear()
        For Each email As String In domainNames
            cboEmailRC.Items.Add(email)
            cboEmailTC.Items.Add(email)
        Next

    End Sub

    ''' <summary>
    ''' Fills the same two combos from domainNames, which InitVars has already set for this
    ''' language.
    ''' </summary>
    Private Sub LoadItems4cboEmailCh()

        cboEmailRC.Items.Clear()
        cboEmailTC.Items.Clear()
        For Each email As String In domainNames
            cboEmailRC.Items.Add(email)
            cboEmailTC.Items.Add(email)
        Next

    End Sub

    ''' <summary>
    ''' The English coupon placeholder is empty, so ShowPrompt leaves an empty coupon box empty in
    ''' the English layout.
    ''' </summary>
    Private Sub SetTags4CtrlsEn()

        cboEmailRC.Tag = "Please enter your email"
        cboEmailTC.Tag = "Please enter your email"
        txtRC.Tag = "Please enter the purchased registration code"
        txtTC.Tag = "Please enter the free trial code"
        txtCoupon.Tag = ""

    End Sub
    Private Sub SetTags4CtrlsCh()

        cboEmailRC.Tag = "请输入邮箱"
        cboEmailTC.Tag = "请输入邮箱"
        txtRC.Tag = "请输入注册码"
        txtTC.Tag = "请输入试用码"
        txtCoupon.Tag = "请输入优惠券码"

    End Sub

    ''' <summary>
    ''' Lays out the dialog for the language chosen by FormMain.enVersion, opens on the trial panel,
    ''' then fills empty inputs with placeholders. The tags must be set before the ShowPrompt calls
    ''' at the end.
    ''' </summary>
    Private Sub InitCtrls()

        If FormMain.enVersion Then
            LoadItems4cboEmailEn()
            SetTags4CtrlsEn()
            grpRCperiod.Visible = False
            pnlCoupon.Visible = False
            cboEmailRC.Visible = False
            picMyCommerce.Visible = True
            ' A trial code already in txtTC, placed there by the constructor, changes the button
            ' caption.
            If txtTC.Text <> "" Then btnTry.Text = "Continue to try it"
        Else
            LoadItems4cboEmailCh()
            SetTags4CtrlsCh()
            pnlCoupon.Visible = False
            txtCoupon.Visible = False
            If txtTC.Text <> "" Then btnTry.Text = "继续试用"
            ' The Chinese layout starts with the two-year period selected; if that button was not
            ' already checked, this also raises rdoPeriod_CheckedChanged, which sets the matching
            ' tooltip.
            rdoTwoYear.Checked = True
            rdoOneYear.Enabled = True
            rdoTwoYear.Enabled = True
            rdoPerma.Enabled = True
        End If
        pnlTC.BringToFront()
        ' Only the panel in front is enabled; rdoReg_CheckedChanged keeps this pairing afterwards.
        pnlTC.Enabled = True
        pnlRC.Enabled = False
        ShowPrompt(txtRC)
        ShowPrompt(cboEmailTC)
        ShowPrompt(cboEmailRC)
        ShowPrompt(txtCoupon)

    End Sub

    ''' <summary>
    ''' Chooses the suffix list by FormMain.enVersion. It must run before InitCtrls, whose loaders
    ''' iterate domainNames.
    ''' </summary>
    Private Sub InitVars()

        If FormMain.enVersion Then
            domainNames = {"@gmail.com", "@hotmail.com", "@foxmail.com", "@outlook.com", _
                           "@msn.com", "@yahoo.com", "@sohu.com", "@sina.cn", "@sina.com", _
                           "@tom.com", "@live.com", "@live.cn"}
        Else
            domainNames = {"@qq.com", "@163.com", "@126.com", "@139.com", "@188.com", _
                           "@sina.cn", "@sina.com", "@yahoo.com", "@sohu.com", _
                           "@gmail.com", "@hotmail.com", "@foxmail.com", "@outlook.com", _
                           "@msn.com", "@aliyun.com", "@tom.com", "@live.com", "@live.cn"}
        End If

    End Sub

#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' The optional values prefill the two email combos and the trial-code box. Prefilled controls
    ''' get the normal text color, and ShowPrompt, which only touches empty controls, leaves them as
    ''' real input.
    ''' </summary>
    Public Sub New(Optional ByVal emailTC As String = "", Optional ByVal emailRC As String = "", _
                   Optional ByVal tc As String = "")

        InitializeComponent()
        If emailTC <> "" Then
            cboEmailTC.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            cboEmailTC.Text = emailTC
        End If
        If emailRC <> "" Then
            cboEmailRC.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            cboEmailRC.Text = emailRC
        End If
        If tc <> "" Then
            txtTC.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            txtTC.Text = tc
        End If

    End Sub

    ''' <summary>
    ''' Resets FormMain.Registered and TryIt to False. Unless btnReg_Click or btnTry_Click later
    ''' sets one of them, closing this form ends the program in RegistrationTrialForm_FormClosed.
    ''' </summary>
    Private Sub RegistrationTrialForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToScreen()
        Me.TopMost = True
        Me.Icon = My.Resources.pws_icon
        Me.BackColor = Color.FromArgb(FormMain.FormColor)
        With FormMain
            .Registered = False
            .TryIt = False
        End With
        ' InitVars must run before InitCtrls because the combo loaders read domainNames.
        InitVars()
        InitCtrls()

    End Sub

    ''' <summary>
    ''' Saves each email that passes CheckEmailFormat into the settings file, so a placeholder or a
    ''' partial entry is not stored.
    ''' </summary>
    Private Sub FormRegistrationTrial_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim emailTC = Trim(cboEmailTC.Text), emailRC = Trim(cboEmailRC.Text)
        With FormMain
            If CheckEmailFormat(emailTC) Then .settingsObj.UpdateSettingsXmlFileEmailTC(emailTC)
            If CheckEmailFormat(emailRC) Then .settingsObj.UpdateSettingsXmlFileEmailRC(emailRC)
        End With

    End Sub

    Private Sub RegistrationTrialForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        With FormMain
            ' If neither flag is set, the user closed the form without registering or starting a
            ' trial, and End stops the whole program at once.
            If Not .Registered AndAlso Not .TryIt Then
                End
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks the RC format locally, then lets FormMain.CheckData4Purch decide, passing the edition
    ''' letter "E" or "S" and the settings Miscellaneous value. The settings are written, Registered
    ''' is set and the form closes only if that check passes.
    ''' </summary>
    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click

        Dim rc As String = Trim(txtRC.Text), miscellaneous As String

        If Not CheckRCformat(rc) Then
            MessageBox.Show(My.Resources.PwsStrings.msgWrongInput4RC, _
                            My.Resources.PwsStrings.msgPrompt, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        With FormMain
            miscellaneous = .settingsObj.SettingsXElem.Element("Miscellaneous").Value
            If .CheckData4Purch(rc, IIf(FormMain.enVersion, "E", "S"), "", miscellaneous, .xmlCt) Then

                ' These four updates run only after the check passes. Registered must be True
                ' before Me.Close so that FormClosed does not end the program.
                .UpdateSettingsXmlFileSerialNum(rc)
                .UpdateSettingsXmlFilePwsId(FormMain.CalcPwsId4mRc(rc))
                .UpdateSettingsXmlFileMisc("l")
                .UpdateSettingsXmlFileFnsb("1")
                .Registered = True

                MessageBox.Show(My.Resources.PwsStrings.msgRegistrationSucceed, _
                                My.Resources.PwsStrings.msgInfo, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Uses the code already in txtTC or, when the box is empty, fetches one from the server with
    ''' the fixed email "pws". It then runs one of FormMain's trial checks and closes the form
    ''' whatever the outcome.
    ''' </summary>
    Private Sub btnTry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTry.Click

        Dim miscellaneous As String, tc As String, bCheckData4TrialFailed As Boolean = False

        tc = Trim(txtTC.Text)
        If tc = "" Then
            Dim snType As String, tmpStr As String
            If FormMain.enVersion Then
                snType = "E"
                tmpStr = "Configuring the program... It takes about 5 seconds. Please be patient!"
            Else
                snType = "S"
                tmpStr = "程序配置中... 大概需要5秒钟，请耐心等待！"
            End If
            PrepareFetchingCode(tmpStr)
            ' GetTCtoEmail fills txtTC on success, so an empty box afterwards means no code was
            ' obtained and the form stays open.
            GetTCtoEmail("pws", snType)
            FinishFetchingCode()
            tc = Trim(txtTC.Text)
            If tc = "" Then Return
        Else
            ' A code that was already present skips CheckData4Trial and goes through the ElseIf
            ' chain below.
            bCheckData4TrialFailed = True 'Already checked the trial data failed once.
        End If

        With FormMain
            miscellaneous = .settingsObj.SettingsXElem.Element("Miscellaneous").Value
            If Not bCheckData4TrialFailed Then
                ' A freshly fetched code, with its PwsId, is stored only if CheckData4Trial
                ' accepts it; otherwise TryIt is not set in this method.
                If .CheckData4Trial(tc, "1", miscellaneous) Then 'Has not checked the data before
                    'and PwsId of TC in SettingsXmlFile is NOTHING.
                    .UpdateSettingsXmlFileSerialNum(tc)
                    .UpdateSettingsXmlFilePwsId(.CalcPwsId4mTc(tc))
                    .UpdateSettingsXmlFileMisc("l")
                    .UpdateSettingsXmlFileFnsb("1")
                    .TryIt = True
                    MessageBox.Show(My.Resources.PwsStrings.msgTrialWelcome, _
                                    My.Resources.PwsStrings.msgInfo, MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                End If
            ' Each later branch runs only if the previous check returned False. TryIt set here
            ' keeps the program running after the form closes.
            ElseIf .CheckData4Trial2(tc, "1", miscellaneous) Then 'has just checked the data and
                'Now try it again whether the worse condition resolved.
                .TryIt = True
                .UpdateSettingsXmlFileMisc("l")
            ElseIf .CheckPwsId4Tc(tc) Then 'TryIt again whether the worse condition resolved
                'has just checked the data and the trial code has just expired. or Now go to 
                'get another trial code.
                If .checkData4TrialFailed Then
                    .UpdatePwsId()
                ElseIf .CheckTrialPeriodExpired Then
                    .UpdatePwsId()
                Else
                    .TryIt = True
                    .onLine = False
                End If
            ElseIf Not .checkData4TrialFailed Then
                .ShowMsg4ChkData4TrialFailEndTime()
            End If
        End With
        ' Closing raises RegistrationTrialForm_FormClosed, which ends the program unless
        ' Registered or TryIt is now True.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Chooses the English or Chinese purchase page by FormMain.enVersion.
    ''' </summary>
    Private Sub lklblPurchasedSN_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        If FormMain.enVersion Then
            Process.Start("http://www.quatevia.example/prod_tad/en/purchase.asp#buy_sn_tad")
        Else
            Process.Start("http://www.quatevia.example/prod_tad/ch/purchase.asp#buy_sn_tad")
        End If

    End Sub

    Private Sub lklblTrialSN_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        If FormMain.enVersion Then
            Process.Start("http://www.quatevia.example/prod_tad/en/download.html#get_trial_sn")
        Else
            Process.Start("http://www.quatevia.example/prod_tad/ch/download.html#get_trial_sn")
        End If

    End Sub

    ''' <summary>
    ''' One handler serves all three text boxes: entering clears a shown placeholder, and
    ''' txtRC_Leave restores it when the box is left empty.
    ''' </summary>
    Private Sub txtRC_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRC.Enter, txtTC.Enter, txtCoupon.Enter

        Dim txtbox As TextBox = CType(sender, TextBox)
        HidePrompt(txtbox)

    End Sub

    Private Sub txtRC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRC.Leave, txtTC.Leave, txtCoupon.Leave

        Dim txtbox As TextBox = CType(sender, TextBox)
        ShowPrompt(txtbox)

    End Sub

    ''' <summary>
    ''' Same placeholder pairing for both email combos, with cboEmailRC_Leave restoring the
    ''' placeholder.
    ''' </summary>
    Private Sub cboEmailRC_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmailRC.Enter, cboEmailTC.Enter

        Dim cbo As ComboBox = CType(sender, ComboBox)
        HidePrompt(cbo)

    End Sub

    Private Sub cboEmailRC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmailRC.Leave, cboEmailTC.Leave

        Dim cbo As ComboBox = CType(sender, ComboBox)
        ShowPrompt(cbo)

    End Sub

    ''' <summary>
    ''' Only the panel brought to the front is enabled, so the hidden panel's controls cannot take
    ''' input.
    ''' </summary>
    Private Sub rdoReg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoReg.CheckedChanged

        If rdoReg.Checked Then
            pnlRC.BringToFront()
            pnlRC.Enabled = True
            pnlTC.Enabled = False
        Else
            pnlTC.BringToFront()
            pnlTC.Enabled = True
            pnlRC.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Replaces the list with suggestions built from the current text just before the list opens.
    ''' </summary>
    Private Sub cboEmailTC_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmailRC.DropDown, cboEmailTC.DropDown

        AppendEmailHead2CboItems(CType(sender, ComboBox))

    End Sub

    Private Sub cboEmailTC_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboEmailTC.MouseWheel, cboEmailRC.MouseWheel

        ' Marking the wheel event handled stops the wheel from changing the selected email.
        Dim hme As HandledMouseEventArgs = CType(e, HandledMouseEventArgs)
        hme.Handled = True

    End Sub

    ''' <summary>
    ''' Started by SelectedIndexChanged and stopped at once, so it runs once per selection, after
    ''' the selection event has returned. It puts the caret just before "@" in the combo of the
    ''' active mode; "bob@ab", for example, gets the caret at index 3.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Stop()
        Dim cbo As ComboBox
        If rdoReg.Checked Then
            cbo = cboEmailRC
        Else
            cbo = cboEmailTC
        End If
        Dim i As Integer = cbo.Text.IndexOf("@")
        If i <> -1 Then cbo.Select(i, 0)

    End Sub

    Private Sub cboEmailTC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmailRC.SelectedIndexChanged, cboEmailTC.SelectedIndexChanged

        ' Defers the caret move to Timer1_Tick instead of moving it inside this event.
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Same validation and confirmation as GetRCviaQuateVia, then requests a trial code for the
    ''' address with the edition letter "E" or "S".
    ''' </summary>
    Private Sub btnGetTC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetTC.Click

        Dim email = Trim(cboEmailTC.Text)

        If Not CheckEmailFormat(email) Then
            MessageBox.Show(My.Resources.PwsStrings.msgInvalidEmailFormat, _
                         My.Resources.PwsStrings.msgPrompt, _
                         MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        ElseIf email.Length > 50 Then
            MessageBox.Show(My.Resources.PwsStrings.msgExceedMaxNumChars, _
                            My.Resources.PwsStrings.msgPrompt, MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            Return
        End If

        If MessageBox.Show(My.Resources.PwsStrings.msg4GetTCconfirmEmail1 & vbCrLf & vbCrLf & _
                           "    " & email & vbCrLf & vbCrLf & _
                           My.Resources.PwsStrings.msg4GetTCconfirmEmail2, _
                           My.Resources.PwsStrings.msgConfirm, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            Dim snType As String, tmpStr As String
            If FormMain.enVersion Then
                snType = "E"
                tmpStr = "Receiving the trial code... It takes about 5 seconds. Please be patient!"
            Else
                snType = "S"
                tmpStr = "试用码获取中... 大概需要5秒钟，请耐心等待！"
            End If
            PrepareFetchingCode(tmpStr)
            GetTCtoEmail(email, snType)
            FinishFetchingCode()
        End If

    End Sub

    ''' <summary>
    ''' The English edition opens an online store cart in the browser; the other edition requests
    ''' the code by email through GetRCviaQuateVia.
    ''' </summary>
    Private Sub btnGetRC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetRC.Click

        If FormMain.enVersion Then
            Process.Start("https://order.shareit.com/cart/add?vendorid=VENDOR_ID&PRODUCT[PRODUCT_ID]=1")
        Else
            GetRCviaQuateVia()
        End If

    End Sub

    ''' <summary>
    ''' Enter in an input presses the button of the same panel: the TC email goes to btnGetTC, the
    ''' trial code to btnTry, the RC email to btnGetRC and the RC to btnReg.
    ''' </summary>
    Private Sub cboEmailTC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEmailTC.KeyDown

        If e.KeyCode = Keys.Enter Then btnGetTC.PerformClick()

    End Sub

    Private Sub txtTC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTC.KeyDown

        If e.KeyCode = Keys.Enter Then btnTry.PerformClick()

    End Sub

    Private Sub cboEmailRC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEmailRC.KeyDown

        If e.KeyCode = Keys.Enter Then btnGetRC.PerformClick()

    End Sub

    Private Sub txtRC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRC.KeyDown

        If e.KeyCode = Keys.Enter Then btnReg.PerformClick()

    End Sub

    ''' <summary>
    ''' Shared by the three period buttons. The tooltip on btnGetRC shows the price and validity of
    ''' the checked period, and the third text is used when neither one-year nor two-year is
    ''' checked.
    ''' </summary>
    Private Sub rdoPeriod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoTwoYear.CheckedChanged, rdoPerma.CheckedChanged, rdoOneYear.CheckedChanged

        If rdoOneYear.Checked Then
            ToolTip1.SetToolTip(btnGetRC, "¥22 有效期一年")
        ElseIf rdoTwoYear.Checked Then
            ToolTip1.SetToolTip(btnGetRC, "¥42 有效期两年")
        Else
            ToolTip1.SetToolTip(btnGetRC, "¥122 有效期永久")
        End If

    End Sub

    ''' <summary>
    ''' Coupon box visibility follows the check box.
    ''' </summary>
    Private Sub chkCoupon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCoupon.CheckedChanged

        If chkCoupon.Checked Then
            txtCoupon.Visible = True
        Else
            txtCoupon.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Opens an affiliate sign-up page in the default browser; InitCtrls makes picMyCommerce
    ''' visible in the English layout.
    ''' </summary>
    Private Sub picMyCommerce_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMyCommerce.Click

        Process.Start("https://cp.shareit.com/shareit/affiliates/signup.html?publisherid=PUBLISHER_ID&md5=SIGNATURE_PLACEHOLDER")

    End Sub

#End Region

End Class
