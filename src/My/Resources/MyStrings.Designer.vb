Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  Clasă de resurse tipizată, pentru căutarea șirurilor localizate etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Public Class MyStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returnează instanța ResourceManager în cache utilizată de această clasă.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DrasaVo.MyStrings", GetType(MyStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Suprascrie proprietatea CurrentUICulture a thread-ului curent pentru toate
        '''  căutările de resurse utilizând această clasă de resurse tipizată.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property ActuelVersion() As String
            Get
                Return ResourceManager.GetString("ActuelVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ActuelVersion1() As String
            Get
                Return ResourceManager.GetString("ActuelVersion1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BackupBaseuser() As String
            Get
                Return ResourceManager.GetString("BackupBaseuser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BaseRestore() As String
            Get
                Return ResourceManager.GetString("BaseRestore", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ButtontextForInstall() As String
            Get
                Return ResourceManager.GetString("ButtontextForInstall", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ClassicStart() As String
            Get
                Return ResourceManager.GetString("ClassicStart", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultLanguage() As String
            Get
                Return ResourceManager.GetString("DefaultLanguage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DeleteEnd() As String
            Get
                Return ResourceManager.GetString("DeleteEnd", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DeleteShortcutProblem() As String
            Get
                Return ResourceManager.GetString("DeleteShortcutProblem", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DeleteSoft() As String
            Get
                Return ResourceManager.GetString("DeleteSoft", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DeleteSoft1() As String
            Get
                Return ResourceManager.GetString("DeleteSoft1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Download() As String
            Get
                Return ResourceManager.GetString("Download", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Download1() As String
            Get
                Return ResourceManager.GetString("Download1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorClickToContinue() As String
            Get
                Return ResourceManager.GetString("ErrorClickToContinue", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorRestoreBase() As String
            Get
                Return ResourceManager.GetString("ErrorRestoreBase", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Finish() As String
            Get
                Return ResourceManager.GetString("Finish", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property FullScreenMode() As String
            Get
                Return ResourceManager.GetString("FullScreenMode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HaveActualVersion() As String
            Get
                Return ResourceManager.GetString("HaveActualVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property HaveActualVersion1() As String
            Get
                Return ResourceManager.GetString("HaveActualVersion1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IFoundNewVersion() As String
            Get
                Return ResourceManager.GetString("IFoundNewVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property IFoundNewVersion1() As String
            Get
                Return ResourceManager.GetString("IFoundNewVersion1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ImNeedCloseForInstallSoftware() As String
            Get
                Return ResourceManager.GetString("ImNeedCloseForInstallSoftware", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property INeedCloseForUpdate() As String
            Get
                Return ResourceManager.GetString("INeedCloseForUpdate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property INotFoundExeFile() As String
            Get
                Return ResourceManager.GetString("INotFoundExeFile", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property InsertKey() As String
            Get
                Return ResourceManager.GetString("InsertKey", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property InstallProcess1() As String
            Get
                Return ResourceManager.GetString("InstallProcess1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property InstallProcess2() As String
            Get
                Return ResourceManager.GetString("InstallProcess2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property KeyInvalid() As String
            Get
                Return ResourceManager.GetString("KeyInvalid", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property KeyNotWork() As String
            Get
                Return ResourceManager.GetString("KeyNotWork", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property KeyNrTest() As String
            Get
                Return ResourceManager.GetString("KeyNrTest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ListNoInternet() As String
            Get
                Return ResourceManager.GetString("ListNoInternet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LngNotSupport() As String
            Get
                Return ResourceManager.GetString("LngNotSupport", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property LngNotSupport1() As String
            Get
                Return ResourceManager.GetString("LngNotSupport1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Loading() As String
            Get
                Return ResourceManager.GetString("Loading", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Loading1() As String
            Get
                Return ResourceManager.GetString("Loading1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MackeConfig() As String
            Get
                Return ResourceManager.GetString("MackeConfig", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MoustRestart() As String
            Get
                Return ResourceManager.GetString("MoustRestart", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NeedRestartSoftware() As String
            Get
                Return ResourceManager.GetString("NeedRestartSoftware", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoConnectToServer() As String
            Get
                Return ResourceManager.GetString("NoConnectToServer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoInternet() As String
            Get
                Return ResourceManager.GetString("NoInternet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoInternetSaveSettings() As String
            Get
                Return ResourceManager.GetString("NoInternetSaveSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoSpaceInDisk() As String
            Get
                Return ResourceManager.GetString("NoSpaceInDisk", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoSpaceInDisk1() As String
            Get
                Return ResourceManager.GetString("NoSpaceInDisk1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoSpaceInDisk2() As String
            Get
                Return ResourceManager.GetString("NoSpaceInDisk2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property NoSpaceInDisk3() As String
            Get
                Return ResourceManager.GetString("NoSpaceInDisk3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property RegistrationSave() As String
            Get
                Return ResourceManager.GetString("RegistrationSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property RegistrNotOk() As String
            Get
                Return ResourceManager.GetString("RegistrNotOk", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property RegistrOK() As String
            Get
                Return ResourceManager.GetString("RegistrOK", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SaveSettings() As String
            Get
                Return ResourceManager.GetString("SaveSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SerianNrTest() As String
            Get
                Return ResourceManager.GetString("SerianNrTest", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ServerSleepOrNoKey() As String
            Get
                Return ResourceManager.GetString("ServerSleepOrNoKey", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SoftActivirt() As String
            Get
                Return ResourceManager.GetString("SoftActivirt", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property StartDelete() As String
            Get
                Return ResourceManager.GetString("StartDelete", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Test() As String
            Get
                Return ResourceManager.GetString("Test", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TestInternet() As String
            Get
                Return ResourceManager.GetString("TestInternet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TestSettings() As String
            Get
                Return ResourceManager.GetString("TestSettings", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextVersion() As String
            Get
                Return ResourceManager.GetString("TextVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip() As String
            Get
                Return ResourceManager.GetString("UnZip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip1() As String
            Get
                Return ResourceManager.GetString("UnZip1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip2() As String
            Get
                Return ResourceManager.GetString("UnZip2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip3() As String
            Get
                Return ResourceManager.GetString("UnZip3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip4() As String
            Get
                Return ResourceManager.GetString("UnZip4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip5() As String
            Get
                Return ResourceManager.GetString("UnZip5", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZip6() As String
            Get
                Return ResourceManager.GetString("UnZip6", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UnZipOk() As String
            Get
                Return ResourceManager.GetString("UnZipOk", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateNotAvailable() As String
            Get
                Return ResourceManager.GetString("UpdateNotAvailable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Updating() As String
            Get
                Return ResourceManager.GetString("Updating", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WOW_HaveNewVersion() As String
            Get
                Return ResourceManager.GetString("WOW_HaveNewVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WOW_HaveNewVersion1() As String
            Get
                Return ResourceManager.GetString("WOW_HaveNewVersion1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WOW_HaveNewVersion2() As String
            Get
                Return ResourceManager.GetString("WOW_HaveNewVersion2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WOW_HaveNewVersion3() As String
            Get
                Return ResourceManager.GetString("WOW_HaveNewVersion3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property WOW_VersionIsActuel() As String
            Get
                Return ResourceManager.GetString("WOW_VersionIsActuel", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
