' Registration dialog: it checks that a typed purchase code has the required format and passes it
' to FormMain.CheckData4Purch for validation. On success it flags FormMain and the about form as
' registered, saves the code and an id derived from it to the settings XML, and asks for a
' restart. A link label opens one of two purchase pages, chosen by FormMain.enVersion.
Imports System.Text.RegularExpressions

Public Class FormRegistration

    Private Sub RegistrationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        Me.TopMost = True

        Me.Icon = My.Resources.pws_icon
        ' Takes its colour from FormMain.FormColor so the dialog matches the main window.
        Me.BackColor = Color.FromArgb(FormMain.FormColor)
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim PWS_Id As String
        ' A valid code is five groups of six uppercase letters or digits joined by hyphens, 34
        ' characters in all, so lowercase input fails.
        Dim RCPattern As New Regex("^([\dA-Z]{6}-){4}[\dA-Z]{6}$")
        ' Trimming first lets a pasted code with surrounding spaces still match.
        Dim inputData As String = Trim(txtPurchasedSN.Text)
        If RCPattern.IsMatch(inputData) = False Then
            MessageBox.Show(My.Resources.PwsStrings.msgWrongInput4RC, My.Resources.PwsStrings.msgPrompt, MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        With FormMain
            ' Read before any settings update, so CheckData4Purch gets the previously stored
            ' value.
            PWS_Id = .settingsObj.SettingsXElem.Element("Miscellaneous").Value
            ' If this check fails, the form stays open and no settings change.
            If .CheckData4Purch(inputData, IIf(FormMain.enVersion, "E", "S"), "", PWS_Id, .xmlCt) = True Then
                .RegWhileTryIt = True
                .formAbout.lblRegStatus.Text = My.Resources.PwsStrings.strStatusReged
                ' Uses the serial number stored before the new code overwrites it below, so these
                ' two steps must stay in this order.
                If .DecrOnlineCnt4Trial(.settingsObj.SettingsXElem.Element("SerialNumber").Value) = True Then
                    .UpdateSettingsXmlFileMisc("1")
                End If
                .UpdateSettingsXmlFileSerialNum(inputData)
                ' The new id comes from the entered code through CalcPwsId4mRc.
                .UpdateSettingsXmlFilePwsId(FormMain.CalcPwsId4mRc(inputData))
                MessageBox.Show(My.Resources.PwsStrings.msgRegistrationSucceedRestart, My.Resources.PwsStrings.msgInfo, MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Me.Close()
            End If
        End With
    End Sub

    Private Sub lklblPurchasedSN_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lklblPurchasedSN.LinkClicked
        ' The same enVersion flag chooses the purchase page.
        If FormMain.enVersion Then
            System.Diagnostics.Process.Start("https://order.shareit.com/cart/add?vendorid=VENDOR_ID&PRODUCT[PRODUCT_ID]=1")
        Else
            System.Diagnostics.Process.Start("http://www.studio.example/prod_pws/ch/purchase.asp#buy_sn_pws")
        End If
    End Sub

End Class
