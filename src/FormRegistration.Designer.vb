<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormRegistration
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRegistration))
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.txtPurchasedSN = New System.Windows.Forms.TextBox()
        Me.lklblPurchasedSN = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'btnRegister
        '
        resources.ApplyResources(Me.btnRegister, "btnRegister")
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'txtPurchasedSN
        '
        resources.ApplyResources(Me.txtPurchasedSN, "txtPurchasedSN")
        Me.txtPurchasedSN.Name = "txtPurchasedSN"
        '
        'lklblPurchasedSN
        '
        resources.ApplyResources(Me.lklblPurchasedSN, "lklblPurchasedSN")
        Me.lklblPurchasedSN.Name = "lklblPurchasedSN"
        Me.lklblPurchasedSN.TabStop = True
        '
        'FormRegistration
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lklblPurchasedSN)
        Me.Controls.Add(Me.txtPurchasedSN)
        Me.Controls.Add(Me.btnRegister)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormRegistration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtPurchasedSN As System.Windows.Forms.TextBox
    Friend WithEvents lklblPurchasedSN As System.Windows.Forms.LinkLabel
End Class
