<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRegistrationTrial
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRegistrationTrial))
        Me.btnReg = New System.Windows.Forms.Button()
        Me.txtRC = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtTC = New System.Windows.Forms.TextBox()
        Me.txtCoupon = New System.Windows.Forms.TextBox()
        Me.btnTry = New System.Windows.Forms.Button()
        Me.picMyCommerce = New System.Windows.Forms.PictureBox()
        Me.btnGetRC = New System.Windows.Forms.Button()
        Me.cboEmailRC = New System.Windows.Forms.ComboBox()
        Me.rdoReg = New System.Windows.Forms.RadioButton()
        Me.rdoTry = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnGetTC = New System.Windows.Forms.Button()
        Me.pnlRC = New System.Windows.Forms.Panel()
        Me.grpRCperiod = New System.Windows.Forms.GroupBox()
        Me.rdoPerma = New System.Windows.Forms.RadioButton()
        Me.rdoOneYear = New System.Windows.Forms.RadioButton()
        Me.rdoTwoYear = New System.Windows.Forms.RadioButton()
        Me.pnlCoupon = New System.Windows.Forms.Panel()
        Me.chkCoupon = New System.Windows.Forms.CheckBox()
        Me.pnlTC = New System.Windows.Forms.Panel()
        Me.cboEmailTC = New System.Windows.Forms.ComboBox()
        Me.pnlFetchingCode = New System.Windows.Forms.Panel()
        Me.lblFetchingCode = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picMyCommerce, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRC.SuspendLayout()
        Me.grpRCperiod.SuspendLayout()
        Me.pnlCoupon.SuspendLayout()
        Me.pnlTC.SuspendLayout()
        Me.pnlFetchingCode.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReg
        '
        resources.ApplyResources(Me.btnReg, "btnReg")
        Me.btnReg.Name = "btnReg"
        Me.btnReg.UseVisualStyleBackColor = True
        '
        'txtRC
        '
        Me.txtRC.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.txtRC, "txtRC")
        Me.txtRC.Name = "txtRC"
        Me.ToolTip1.SetToolTip(Me.txtRC, resources.GetString("txtRC.ToolTip"))
        '
        'txtTC
        '
        Me.txtTC.ForeColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me.txtTC, "txtTC")
        Me.txtTC.Name = "txtTC"
        Me.ToolTip1.SetToolTip(Me.txtTC, resources.GetString("txtTC.ToolTip"))
        '
        'txtCoupon
        '
        Me.txtCoupon.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.txtCoupon, "txtCoupon")
        Me.txtCoupon.Name = "txtCoupon"
        Me.ToolTip1.SetToolTip(Me.txtCoupon, resources.GetString("txtCoupon.ToolTip"))
        '
        'btnTry
        '
        resources.ApplyResources(Me.btnTry, "btnTry")
        Me.btnTry.Name = "btnTry"
        Me.ToolTip1.SetToolTip(Me.btnTry, resources.GetString("btnTry.ToolTip"))
        Me.btnTry.UseVisualStyleBackColor = True
        '
        'picMyCommerce
        '
        Me.picMyCommerce.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picMyCommerce.Image = My.Resources.Resources.MyCommerce_LOGO
        resources.ApplyResources(Me.picMyCommerce, "picMyCommerce")
        Me.picMyCommerce.Name = "picMyCommerce"
        Me.picMyCommerce.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picMyCommerce, resources.GetString("picMyCommerce.ToolTip"))
        '
        'btnGetRC
        '
        resources.ApplyResources(Me.btnGetRC, "btnGetRC")
        Me.btnGetRC.Name = "btnGetRC"
        Me.btnGetRC.UseVisualStyleBackColor = True
        '
        'cboEmailRC
        '
        Me.cboEmailRC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboEmailRC.FormattingEnabled = True
        resources.ApplyResources(Me.cboEmailRC, "cboEmailRC")
        Me.cboEmailRC.Name = "cboEmailRC"
        '
        'rdoReg
        '
        resources.ApplyResources(Me.rdoReg, "rdoReg")
        Me.rdoReg.Name = "rdoReg"
        Me.rdoReg.TabStop = True
        Me.rdoReg.UseVisualStyleBackColor = True
        '
        'rdoTry
        '
        resources.ApplyResources(Me.rdoTry, "rdoTry")
        Me.rdoTry.Checked = True
        Me.rdoTry.Name = "rdoTry"
        Me.rdoTry.TabStop = True
        Me.rdoTry.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnGetTC
        '
        resources.ApplyResources(Me.btnGetTC, "btnGetTC")
        Me.btnGetTC.Name = "btnGetTC"
        Me.btnGetTC.UseVisualStyleBackColor = True
        '
        'pnlRC
        '
        Me.pnlRC.Controls.Add(Me.picMyCommerce)
        Me.pnlRC.Controls.Add(Me.cboEmailRC)
        Me.pnlRC.Controls.Add(Me.btnReg)
        Me.pnlRC.Controls.Add(Me.txtRC)
        Me.pnlRC.Controls.Add(Me.btnGetRC)
        Me.pnlRC.Controls.Add(Me.grpRCperiod)
        Me.pnlRC.Controls.Add(Me.pnlCoupon)
        resources.ApplyResources(Me.pnlRC, "pnlRC")
        Me.pnlRC.Name = "pnlRC"
        '
        'grpRCperiod
        '
        Me.grpRCperiod.Controls.Add(Me.rdoPerma)
        Me.grpRCperiod.Controls.Add(Me.rdoOneYear)
        Me.grpRCperiod.Controls.Add(Me.rdoTwoYear)
        resources.ApplyResources(Me.grpRCperiod, "grpRCperiod")
        Me.grpRCperiod.Name = "grpRCperiod"
        Me.grpRCperiod.TabStop = False
        '
        'rdoPerma
        '
        resources.ApplyResources(Me.rdoPerma, "rdoPerma")
        Me.rdoPerma.Name = "rdoPerma"
        Me.rdoPerma.UseVisualStyleBackColor = True
        '
        'rdoOneYear
        '
        resources.ApplyResources(Me.rdoOneYear, "rdoOneYear")
        Me.rdoOneYear.Name = "rdoOneYear"
        Me.rdoOneYear.UseVisualStyleBackColor = True
        '
        'rdoTwoYear
        '
        resources.ApplyResources(Me.rdoTwoYear, "rdoTwoYear")
        Me.rdoTwoYear.Name = "rdoTwoYear"
        Me.rdoTwoYear.UseVisualStyleBackColor = True
        '
        'pnlCoupon
        '
        Me.pnlCoupon.Controls.Add(Me.chkCoupon)
        Me.pnlCoupon.Controls.Add(Me.txtCoupon)
        resources.ApplyResources(Me.pnlCoupon, "pnlCoupon")
        Me.pnlCoupon.Name = "pnlCoupon"
        '
        'chkCoupon
        '
        resources.ApplyResources(Me.chkCoupon, "chkCoupon")
        Me.chkCoupon.Name = "chkCoupon"
        Me.chkCoupon.UseVisualStyleBackColor = True
        '
        'pnlTC
        '
        Me.pnlTC.Controls.Add(Me.cboEmailTC)
        Me.pnlTC.Controls.Add(Me.btnTry)
        Me.pnlTC.Controls.Add(Me.txtTC)
        Me.pnlTC.Controls.Add(Me.btnGetTC)
        resources.ApplyResources(Me.pnlTC, "pnlTC")
        Me.pnlTC.Name = "pnlTC"
        '
        'cboEmailTC
        '
        Me.cboEmailTC.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.cboEmailTC.FormattingEnabled = True
        resources.ApplyResources(Me.cboEmailTC, "cboEmailTC")
        Me.cboEmailTC.Name = "cboEmailTC"
        '
        'pnlFetchingCode
        '
        Me.pnlFetchingCode.Controls.Add(Me.lblFetchingCode)
        resources.ApplyResources(Me.pnlFetchingCode, "pnlFetchingCode")
        Me.pnlFetchingCode.Name = "pnlFetchingCode"
        '
        'lblFetchingCode
        '
        resources.ApplyResources(Me.lblFetchingCode, "lblFetchingCode")
        Me.lblFetchingCode.Name = "lblFetchingCode"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'FormRegistrationTrial
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdoTry)
        Me.Controls.Add(Me.rdoReg)
        Me.Controls.Add(Me.pnlRC)
        Me.Controls.Add(Me.pnlTC)
        Me.Controls.Add(Me.pnlFetchingCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormRegistrationTrial"
        CType(Me.picMyCommerce, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRC.ResumeLayout(False)
        Me.pnlRC.PerformLayout()
        Me.grpRCperiod.ResumeLayout(False)
        Me.grpRCperiod.PerformLayout()
        Me.pnlCoupon.ResumeLayout(False)
        Me.pnlCoupon.PerformLayout()
        Me.pnlTC.ResumeLayout(False)
        Me.pnlTC.PerformLayout()
        Me.pnlFetchingCode.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents txtRC As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents rdoReg As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTry As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnGetRC As System.Windows.Forms.Button
    Friend WithEvents cboEmailRC As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetTC As System.Windows.Forms.Button
    Friend WithEvents pnlRC As System.Windows.Forms.Panel
    Friend WithEvents pnlTC As System.Windows.Forms.Panel
    Friend WithEvents cboEmailTC As System.Windows.Forms.ComboBox
    Friend WithEvents btnTry As System.Windows.Forms.Button
    Friend WithEvents txtTC As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlFetchingCode As System.Windows.Forms.Panel
    Friend WithEvents lblFetchingCode As System.Windows.Forms.Label
    Friend WithEvents picMyCommerce As System.Windows.Forms.PictureBox
    Friend WithEvents grpRCperiod As System.Windows.Forms.GroupBox
    Friend WithEvents rdoPerma As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOneYear As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTwoYear As System.Windows.Forms.RadioButton
    Friend WithEvents pnlCoupon As System.Windows.Forms.Panel
    Friend WithEvents chkCoupon As System.Windows.Forms.CheckBox
    Friend WithEvents txtCoupon As System.Windows.Forms.TextBox
End Class
