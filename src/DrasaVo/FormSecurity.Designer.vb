Namespace DrasaVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSecurity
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSecurity))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelKeyInfo = New System.Windows.Forms.Label()
        Me.PictureBoxStatus = New System.Windows.Forms.PictureBox()
        Me.ButtonUseKey = New System.Windows.Forms.Button()
        Me.TextBoxDeviceNumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelLang = New System.Windows.Forms.Label()
        Me.ComboBoxVersion = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelKeyInfo)
        Me.Panel1.Controls.Add(Me.PictureBoxStatus)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'LabelKeyInfo
        '
        resources.ApplyResources(Me.LabelKeyInfo, "LabelKeyInfo")
        Me.LabelKeyInfo.ForeColor = System.Drawing.Color.LightGray
        Me.LabelKeyInfo.Name = "LabelKeyInfo"
        '
        'PictureBoxStatus
        '
        Me.PictureBoxStatus.Image = My.Resources.Resources.Key_Security
        resources.ApplyResources(Me.PictureBoxStatus, "PictureBoxStatus")
        Me.PictureBoxStatus.Name = "PictureBoxStatus"
        Me.PictureBoxStatus.TabStop = False
        '
        'ButtonUseKey
        '
        resources.ApplyResources(Me.ButtonUseKey, "ButtonUseKey")
        Me.ButtonUseKey.Name = "ButtonUseKey"
        Me.ButtonUseKey.UseVisualStyleBackColor = True
        '
        'TextBoxDeviceNumber
        '
        resources.ApplyResources(Me.TextBoxDeviceNumber, "TextBoxDeviceNumber")
        Me.TextBoxDeviceNumber.Name = "TextBoxDeviceNumber"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label3.Name = "Label3"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.TextBoxDeviceNumber)
        Me.Panel2.Name = "Panel2"
        '
        'LabelLang
        '
        Me.LabelLang.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.LabelLang, "LabelLang")
        Me.LabelLang.Name = "LabelLang"
        '
        'ComboBoxVersion
        '
        Me.ComboBoxVersion.BackColor = System.Drawing.Color.Gainsboro
        Me.ComboBoxVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVersion.Items.AddRange(New Object() {resources.GetString("ComboBoxVersion.Items"), resources.GetString("ComboBoxVersion.Items1"), resources.GetString("ComboBoxVersion.Items2"), resources.GetString("ComboBoxVersion.Items3")})
        resources.ApplyResources(Me.ComboBoxVersion, "ComboBoxVersion")
        Me.ComboBoxVersion.Name = "ComboBoxVersion"
        '
        'FormSecurity
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelLang)
        Me.Controls.Add(Me.ComboBoxVersion)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ButtonUseKey)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSecurity"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxStatus As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonUseKey As System.Windows.Forms.Button
    Friend WithEvents LabelKeyInfo As System.Windows.Forms.Label
    Friend WithEvents TextBoxDeviceNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LabelLang As System.Windows.Forms.Label
    Friend WithEvents ComboBoxVersion As System.Windows.Forms.ComboBox
End Class
End Namespace
