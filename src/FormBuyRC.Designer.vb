<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormBuyRC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblOrder
        '
        Me.lblOrder.Location = New System.Drawing.Point(12, 12)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(300, 50)
        Me.lblOrder.TabIndex = 0
        '
        'FormBuyRC
        '
        Me.ClientSize = New System.Drawing.Size(324, 74)
        Me.Controls.Add(Me.lblOrder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormBuyRC"
        Me.Text = "Order"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOrder As System.Windows.Forms.Label
End Class
