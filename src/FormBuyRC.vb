''' <summary>
''' Order dialog that lists the given email, coupon and verification code, one per line.
''' </summary>
Public Class FormBuyRC

    Public Sub New(ByVal email As String, ByVal coupon As String, ByVal vc As String)

        InitializeComponent()
        lblOrder.Text = "Email: " & email & vbCrLf & "Coupon: " & coupon & vbCrLf & "Verification code: " & vc

    End Sub

End Class
