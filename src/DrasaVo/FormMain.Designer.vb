Namespace DrasaVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaineSoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdateMaineSoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OfflineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AktualisierungDrasaVoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EntfernenDesProgrammsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SicherheitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonUpdate = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelTest = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBoxStatus = New System.Windows.Forms.PictureBox()
        Me.TimerControlCloseProgram = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDelayStart = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDeleteFile = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TimerKeybordMonitoring = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaineSoftwareToolStripMenuItem, Me.ToolStripSeparator3, Me.UpdateMaineSoftwareToolStripMenuItem, Me.OfflineToolStripMenuItem, Me.AktualisierungDrasaVoToolStripMenuItem, Me.ToolStripMenuItem2, Me.EntfernenDesProgrammsToolStripMenuItem, Me.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem, Me.ToolStripSeparator2, Me.SicherheitToolStripMenuItem, Me.EinstellungenToolStripMenuItem, Me.ToolStripSeparator1, Me.BeendenToolStripMenuItem})
        resources.ApplyResources(Me.MenuToolStripMenuItem, "MenuToolStripMenuItem")
        Me.MenuToolStripMenuItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        '
        'MaineSoftwareToolStripMenuItem
        '
        Me.MaineSoftwareToolStripMenuItem.Name = "MaineSoftwareToolStripMenuItem"
        resources.ApplyResources(Me.MaineSoftwareToolStripMenuItem, "MaineSoftwareToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'UpdateMaineSoftwareToolStripMenuItem
        '
        Me.UpdateMaineSoftwareToolStripMenuItem.Name = "UpdateMaineSoftwareToolStripMenuItem"
        resources.ApplyResources(Me.UpdateMaineSoftwareToolStripMenuItem, "UpdateMaineSoftwareToolStripMenuItem")
        '
        'OfflineToolStripMenuItem
        '
        Me.OfflineToolStripMenuItem.Name = "OfflineToolStripMenuItem"
        resources.ApplyResources(Me.OfflineToolStripMenuItem, "OfflineToolStripMenuItem")
        '
        'AktualisierungDrasaVoToolStripMenuItem
        '
        Me.AktualisierungDrasaVoToolStripMenuItem.Name = "AktualisierungDrasaVoToolStripMenuItem"
        resources.ApplyResources(Me.AktualisierungDrasaVoToolStripMenuItem, "AktualisierungDrasaVoToolStripMenuItem")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'EntfernenDesProgrammsToolStripMenuItem
        '
        Me.EntfernenDesProgrammsToolStripMenuItem.Name = "EntfernenDesProgrammsToolStripMenuItem"
        resources.ApplyResources(Me.EntfernenDesProgrammsToolStripMenuItem, "EntfernenDesProgrammsToolStripMenuItem")
        '
        'NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem
        '
        Me.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.Name = "NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem"
        resources.ApplyResources(Me.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem, "NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'SicherheitToolStripMenuItem
        '
        Me.SicherheitToolStripMenuItem.Name = "SicherheitToolStripMenuItem"
        resources.ApplyResources(Me.SicherheitToolStripMenuItem, "SicherheitToolStripMenuItem")
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        resources.ApplyResources(Me.EinstellungenToolStripMenuItem, "EinstellungenToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        resources.ApplyResources(Me.BeendenToolStripMenuItem, "BeendenToolStripMenuItem")
        '
        'ButtonUpdate
        '
        resources.ApplyResources(Me.ButtonUpdate, "ButtonUpdate")
        Me.ButtonUpdate.Name = "ButtonUpdate"
        Me.ButtonUpdate.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'LabelStatus
        '
        resources.ApplyResources(Me.LabelStatus, "LabelStatus")
        Me.LabelStatus.Name = "LabelStatus"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.Panel1.Controls.Add(Me.LabelTest)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.PictureBoxStatus)
        Me.Panel1.Name = "Panel1"
        '
        'LabelTest
        '
        resources.ApplyResources(Me.LabelTest, "LabelTest")
        Me.LabelTest.ForeColor = System.Drawing.Color.LightGray
        Me.LabelTest.Name = "LabelTest"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.LightGray
        Me.Label2.Name = "Label2"
        '
        'PictureBoxStatus
        '
        Me.PictureBoxStatus.Image = My.Resources.Resources.Main_Logo
        resources.ApplyResources(Me.PictureBoxStatus, "PictureBoxStatus")
        Me.PictureBoxStatus.Name = "PictureBoxStatus"
        Me.PictureBoxStatus.TabStop = False
        '
        'TimerControlCloseProgram
        '
        Me.TimerControlCloseProgram.Interval = 500
        '
        'TimerDelayStart
        '
        Me.TimerDelayStart.Interval = 2000
        '
        'TimerDeleteFile
        '
        Me.TimerDeleteFile.Interval = 500
        '
        'ButtonClose
        '
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ButtonUpdate)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MaineSoftwareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents UpdateMaineSoftwareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AktualisierungDrasaVoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents SicherheitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ButtonUpdate As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents LabelStatus As Label
    Friend WithEvents PictureBoxStatus As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerControlCloseProgram As Timer
    Friend WithEvents EntfernenDesProgrammsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents TimerDelayStart As Timer
    Friend WithEvents OfflineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerDeleteFile As Timer
    Friend WithEvents ButtonClose As Button
    Friend WithEvents LabelTest As Label
    Friend WithEvents TimerKeybordMonitoring As Timer
End Class
End Namespace
