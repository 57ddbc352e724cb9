Namespace DrasaVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSettings
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSettings))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBoxStatus = New System.Windows.Forms.PictureBox()
        Me.ButtonUpdate = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.TextBoxUserName = New System.Windows.Forms.TextBox()
        Me.TextBoxFTPVersionAdresse = New System.Windows.Forms.TextBox()
        Me.TextBoxFTPAdresse = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBoxLink = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPing = New System.Windows.Forms.CheckBox()
        Me.LabelLang = New System.Windows.Forms.Label()
        Me.CheckBoxBeta = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoInstall = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ComboBoxLocalis = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.PictureBoxStatus)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.LightGray
        Me.Label2.Name = "Label2"
        '
        'PictureBoxStatus
        '
        Me.PictureBoxStatus.Image = My.Resources.Resources.preloader03_Static
        resources.ApplyResources(Me.PictureBoxStatus, "PictureBoxStatus")
        Me.PictureBoxStatus.Name = "PictureBoxStatus"
        Me.PictureBoxStatus.TabStop = False
        '
        'ButtonUpdate
        '
        resources.ApplyResources(Me.ButtonUpdate, "ButtonUpdate")
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonApply
        '
        resources.ApplyResources(Me.ButtonApply, "ButtonApply")
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TextBoxPassword
        '
        resources.ApplyResources(Me.TextBoxPassword, "TextBoxPassword")
        Me.TextBoxPassword.Name = "TextBoxPassword"
        '
        'TextBoxUserName
        '
        resources.ApplyResources(Me.TextBoxUserName, "TextBoxUserName")
        Me.TextBoxUserName.Name = "TextBoxUserName"
        '
        'TextBoxFTPVersionAdresse
        '
        resources.ApplyResources(Me.TextBoxFTPVersionAdresse, "TextBoxFTPVersionAdresse")
        Me.TextBoxFTPVersionAdresse.Name = "TextBoxFTPVersionAdresse"
        '
        'TextBoxFTPAdresse
        '
        resources.ApplyResources(Me.TextBoxFTPAdresse, "TextBoxFTPAdresse")
        Me.TextBoxFTPAdresse.Name = "TextBoxFTPAdresse"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Tag = ""
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxLink)
        Me.TabPage1.Controls.Add(Me.CheckBoxPing)
        Me.TabPage1.Controls.Add(Me.LabelLang)
        Me.TabPage1.Controls.Add(Me.CheckBoxBeta)
        Me.TabPage1.Controls.Add(Me.CheckBoxAutoInstall)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CheckBoxLink
        '
        resources.ApplyResources(Me.CheckBoxLink, "CheckBoxLink")
        Me.CheckBoxLink.Checked = True
        Me.CheckBoxLink.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxLink.Name = "CheckBoxLink"
        Me.CheckBoxLink.UseVisualStyleBackColor = True
        '
        'CheckBoxPing
        '
        resources.ApplyResources(Me.CheckBoxPing, "CheckBoxPing")
        Me.CheckBoxPing.Checked = True
        Me.CheckBoxPing.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxPing.Name = "CheckBoxPing"
        Me.CheckBoxPing.UseVisualStyleBackColor = True
        '
        'LabelLang
        '
        resources.ApplyResources(Me.LabelLang, "LabelLang")
        Me.LabelLang.ForeColor = System.Drawing.Color.Black
        Me.LabelLang.Name = "LabelLang"
        '
        'CheckBoxBeta
        '
        resources.ApplyResources(Me.CheckBoxBeta, "CheckBoxBeta")
        Me.CheckBoxBeta.Name = "CheckBoxBeta"
        Me.CheckBoxBeta.UseVisualStyleBackColor = True
        '
        'CheckBoxAutoInstall
        '
        resources.ApplyResources(Me.CheckBoxAutoInstall, "CheckBoxAutoInstall")
        Me.CheckBoxAutoInstall.Checked = True
        Me.CheckBoxAutoInstall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAutoInstall.Name = "CheckBoxAutoInstall"
        Me.CheckBoxAutoInstall.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.ButtonClose)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.ButtonApply)
        Me.TabPage2.Controls.Add(Me.TextBoxFTPAdresse)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.TextBoxFTPVersionAdresse)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.TextBoxUserName)
        Me.TabPage2.Controls.Add(Me.TextBoxPassword)
        Me.TabPage2.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ComboBoxLocalis)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ComboBoxLocalis
        '
        resources.ApplyResources(Me.ComboBoxLocalis, "ComboBoxLocalis")
        Me.ComboBoxLocalis.BackColor = System.Drawing.Color.Gainsboro
        Me.ComboBoxLocalis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocalis.FormattingEnabled = True
        Me.ComboBoxLocalis.Name = "ComboBoxLocalis"
        '
        'FormSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSettings"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxStatus As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonUpdate As System.Windows.Forms.Button
    Friend WithEvents TextBoxPassword As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxUserName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFTPVersionAdresse As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFTPAdresse As System.Windows.Forms.TextBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxLink As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPing As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLang As System.Windows.Forms.Label
    Friend WithEvents CheckBoxBeta As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoInstall As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxLocalis As System.Windows.Forms.ComboBox
End Class
End Namespace
