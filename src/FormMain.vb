Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports PlanetWheelShortcuts.My.Resources

Public Class FormMain

    ''' <summary>
    ''' Created by FormMain_Load; every wrapper and settings-based check goes through it, so none of
    ''' them may run before the load.
    ''' </summary>
    Public settingsObj As Settings
    Public formAbout As New FormAbout
    ''' <summary>
    ''' True unless the UI language is Chinese; it picks the SnType sent with a purchased code, "E"
    ''' or "S".
    ''' </summary>
    Public enVersion As Boolean = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName <> "zh"
    Public FormColor As Integer
    ''' <summary>
    ''' The licence server's last answer to CheckData4Purch.
    ''' </summary>
    Public xmlCt As String
    ''' <summary>
    ''' Registered and TryIt come from the load's checks, and when both stay False the load opens
    ''' the registration/trial dialog; checkData4TrialFailed is set only when CheckData4Trial fails.
    ''' </summary>
    Public Registered As Boolean, TryIt As Boolean, RegWhileTryIt As Boolean, checkData4TrialFailed As Boolean
    ''' <summary>
    ''' False once a trial goes on offline.
    ''' </summary>
    Public onLine As Boolean = True

#Region " Methods "

    Public Sub UpdateSettingsXmlFileMisc(ByVal misc As String)
        settingsObj.UpdateSettingsXmlFileMisc(misc)
    End Sub

    Public Sub UpdateSettingsXmlFileSerialNum(ByVal serialNum As String)
        settingsObj.UpdateSettingsXmlFileSerialNum(serialNum)
    End Sub

    Public Sub UpdateSettingsXmlFilePwsId(ByVal pwsId As String)
        settingsObj.UpdateSettingsXmlFilePwsId(pwsId)
    End Sub

    Public Sub UpdateSettingsXmlFileFnsb(ByVal fnsb As String)
        settingsObj.UpdateSettingsXmlFileFnsb(fnsb)
    End Sub

    Public Sub DisposeFormAndEmptySpace(ByRef frm As Form)
        frm.Dispose()
        frm = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Asks the vendor's server for a page; Nothing when it gives no answer.
    ''' </summary>
    Private Function AskServer(ByVal page As String, ByVal params As String) As String
        ' Every request names the program as Requester; params, each pair starting with "&", are
        ' appended after it as they are.
        Dim request As WebRequest = WebRequest.Create("http://www.quatevia.example/interaction_pws/" & page & _
                                                      ".asp?Requester=PlanetWheelShortcuts" & params)
        Try
            Using reader As New StreamReader(request.GetResponse().GetResponseStream())
                ' Callers count exactly "PWS" as acceptance; any other text is the server's
                ' message.
                Return reader.ReadToEnd()
            End Using
        Catch ex As WebException
            ' Any WebException, such as no connection or a 404, becomes Nothing.
            Return Nothing
        End Try
    End Function

    Public Function CheckData4Purch(ByVal sn As String, ByVal snType As String, ByVal email As String, _
                                    ByVal misc As String, ByRef xmlCt As String) As Boolean
        ' The reply also goes back through xmlCt, so the caller keeps it; FormMain_Load passes the
        ' field of that name.
        xmlCt = AskServer("CheckSn4Purch", "&Sn=" & sn & "&SnType=" & snType & "&Email=" & email & "&Misc=" & misc)
        If xmlCt = "PWS" Then Return True
        ' A refusal is shown as the server wrote it; msgCheckDataException is shown only when no
        ' reply came.
        MessageBox.Show(If(xmlCt, PwsStrings.msgCheckDataException), PwsStrings.msgInfo, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    Public Function CheckData4Trial(ByVal tc As String, ByVal cnt As String, ByVal misc As String) As Boolean
        Dim info As String = AskServer("CheckSn4Trial", "&Sn=" & tc & "&Cnt=" & cnt & "&Misc=" & misc)
        If info = "PWS" Then Return True
        ' Read by FormMain_Load to start the dialog with the refused trial code.
        checkData4TrialFailed = True
        MessageBox.Show(If(info, PwsStrings.msgCheckDataException), PwsStrings.msgInfo, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>
    ''' The second try after a failed check: the same request, with no message.
    ''' </summary>
    Public Function CheckData4Trial2(ByVal tc As String, ByVal cnt As String, ByVal misc As String) As Boolean
        Return AskServer("CheckSn4Trial", "&Sn=" & tc & "&Cnt=" & cnt & "&Misc=" & misc) = "PWS"
    End Function

    Public Function DecrOnlineCnt4Trial(ByVal tc As String) As Boolean
        Return AskServer("DecrOnlineCnt4Trial", "&Sn=" & tc) = "PWS"
    End Function

    Public Function CheckTrialPeriodExpired() As Boolean
        Return AskServer("CheckTrialPeriod", "&Sn=" & settingsObj.SettingsXElem.Element("SerialNumber").Value) <> "PWS"
    End Function

    Public Function CalcPwsId4mRc(ByVal rc As String) As String
        Return CalcPwsId(rc)
    End Function

    Public Function CalcPwsId4mTc(ByVal tc As String) As String
        Return CalcPwsId(tc)
    End Function

    ''' <summary>
    ''' The hex MD5 digest of the code joined with this machine's name.
    ''' </summary>
    Private Function CalcPwsId(ByVal code As String) As String
        Using md5Obj As MD5 = MD5.Create()
            ' Hashing the UTF-8 bytes of the code plus the machine name ties the ID to this
            ' computer; BitConverter's dashed hex pairs lose their dashes, giving 32 uppercase hex
            ' characters.
            Return BitConverter.ToString(md5Obj.ComputeHash(Encoding.UTF8.GetBytes(code & Environment.MachineName))).Replace("-", "")
        End Using
    End Function

    Public Function CheckPwsId4Tc(ByVal tc As String) As Boolean
        Dim pwsId As String = settingsObj.SettingsXElem.Element("PwsId").Value
        ' An empty stored ID never matches, so after UpdatePwsId the check fails for every code.
        Return pwsId <> "" AndAlso pwsId = CalcPwsId4mTc(tc)
    End Function

    Public Sub UpdatePwsId()
        settingsObj.UpdateSettingsXmlFilePwsId("")
        ShowMsg4ChkData4TrialFailEndTime()
    End Sub

    Public Sub ShowMsg4ChkData4TrialFailEndTime()
        MessageBox.Show(PwsStrings.msgChkData4TrialFailEndTime, PwsStrings.msgInfo, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        settingsObj = New Settings(Path.Combine(Application.StartupPath, "Settings.xml"))
        With settingsObj.SettingsXElem
            ' Stored as a signed ARGB integer, so alpha comes back too; a non-numeric value makes
            ' CInt throw.
            FormColor = CInt(.Element("FormColor").Value)
            Me.BackColor = Color.FromArgb(FormColor)
            Me.Icon = My.Resources.pws_icon

            Dim sn As String = .Element("SerialNumber").Value, misc As String = .Element("Miscellaneous").Value
            ' A 34-character serial, e.g. five six-character groups and four dashes (5×6+4 = 34),
            ' is checked as a purchased code; any other non-empty one, such as 5×5+4 = 29
            ' characters, as a trial code; an empty one not at all.
            If sn.Length = 34 Then ' the length of a registration code
                Registered = CheckData4Purch(sn, IIf(enVersion, "E", "S"), "", misc, xmlCt)
            ElseIf sn <> "" Then
                TryIt = CheckData4Trial(sn, "1", misc)
            End If
            ' A refused or failed check, or no serial at all, opens the modal dialog, and the load
            ' waits here until it closes.
            If Not Registered AndAlso Not TryIt Then
                Dim frm As Form = New FormRegistrationTrial(.Element("EmailTC").Value, .Element("EmailRC").Value, _
                                                            IIf(checkData4TrialFailed, sn, ""))
                frm.ShowDialog()
                DisposeFormAndEmptySpace(frm)
            End If
        End With
        formAbout.lblRegStatus.Text = IIf(Registered, PwsStrings.strStatusReged, PwsStrings.strStatusTrial)

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ' One instance serves every click, since a modal form is hidden, not disposed, when
        ' closed.
        formAbout.ShowDialog()
    End Sub

#End Region

End Class
