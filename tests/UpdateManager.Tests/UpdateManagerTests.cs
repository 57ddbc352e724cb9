// MivatixEnvironment and Software, on Linux under Mono.
using System;
using System.IO;
using UpdateManager.Classes;
using Xunit;
using static UpdateManager.Classes.MivatixEnvironment;
using static UpdateManager.Classes.ProductIds;

namespace UpdateManager.Tests
{
    // MivatixEnvironment detects its drive once, at first use: HOME is set before that call, made here.
    public sealed class HomeFixture : IDisposable
    {
        /// <summary>
        /// A fresh, uniquely named folder for each fixture, so the MIVATIX tree starts empty and
        /// Dispose can remove it all.
        /// </summary>
        public readonly string Home = Path.Combine(Path.GetTempPath(), "um-tests-" + Guid.NewGuid().ToString("N"));
        public readonly string FirstRoot;
        /// <summary>
        /// Checked right after the first call, because later GetFolderPath calls create folders on
        /// use and would hide whether first use made Data and Settings/Machines.
        /// </summary>
        public readonly bool FirstUseMadeBaseFolders;

        public HomeFixture()
        {
            Directory.CreateDirectory(Home);
            Environment.SetEnvironmentVariable("HOME", Home);
            FirstRoot = GetFolderPath(SpecialFolder.SystemRoot);
            FirstUseMadeBaseFolders = Directory.Exists(Home + "/MIVATIX/Data") && Directory.Exists(Home + "/MIVATIX/Settings/Machines");
        }

        /// <summary>
        /// Deletes the scratch home recursively, with every folder the tests created under it.
        /// </summary>
        public void Dispose() => Directory.Delete(Home, true);
    }

    /// <summary>
    /// IClassFixture gives all tests in this class one shared HomeFixture, so they see the same
    /// HOME and the same folders.
    /// </summary>
    public class MivatixEnvironmentTests : IClassFixture<HomeFixture>
    {
        private const string A = "Settings/Applications/";
        private readonly HomeFixture fx;
        public MivatixEnvironmentTests(HomeFixture fx) { this.fx = fx; }
        /// <summary>
        /// Builds an expected absolute path, e.g. Under("Data/Tasks") gives
        /// Home/MIVATIX/Data/Tasks.
        /// </summary>
        private string Under(string rel) => Path.Combine(fx.Home, "MIVATIX", rel);
        // the GetFolderPath overload for the id's type
        private static string Get(object id) =>
            (string)typeof(MivatixEnvironment).GetMethod("GetFolderPath", new[] { id.GetType() }).Invoke(null, new[] { id });

        [Fact]
        public void OnLinuxTheSystemRootIsHomeAndFirstUseMakesTheBaseFolders()
        {
            Assert.Equal(Platform.Linux, RunningPlatform);
            Assert.Equal(fx.Home, fx.FirstRoot);
            Assert.True(fx.FirstUseMadeBaseFolders);
            // Passes only where GetSerialPortNames lists /dev/ttyUSB0.
            Assert.Contains("/dev/ttyUSB0", GetSerialPortNames());
            // With USER unset, GetRemovableDrives must still return a list, not null.
            Environment.SetEnvironmentVariable("USER", null);
            Assert.NotNull(GetRemovableDrives());
            // Without the /etc/raven/version file SpitfireOSVersion must be 0.0.0; where the file
            // exists its value is not checked.
            if (!File.Exists("/etc/raven/version"))
                Assert.Equal(new Version(0, 0, 0), SpitfireOSVersion);
        }

        [Fact]
        public void FoldersLieUnderHomeMivatixAndAreCreatedOnUse()
        {
            // Each folder id with its path relative to Home/MIVATIX; the application settings
            // folders share the prefix in A, and each Root id maps to its group's own folder.
            var cases = new (object id, string rel)[]
            {
                (DataFolder.Fields, "Data/Fields"),
                (DataFolder.Tasks, "Data/Tasks"),
                (DataFolder.Vra, "Data/Vra"),
                (DataFolder.Overlap, "Data/Overlap"),
                (DataFolder.Coverage, "Data/Coverage"),
                (DataFolder.Grid, "Data/Grid"),
                (DataFolder.Root, "Data"),
                (DiagnosticFolder.Can, "Diagnostics/CanLog"),
                (DiagnosticFolder.Bin, "Diagnostics/BinLog"),
                (DiagnosticFolder.Gps, "Diagnostics/GpsLog"),
                (DiagnosticFolder.Scm, "Diagnostics/ScmLog"),
                (DiagnosticFolder.Debug, "Diagnostics/Debug"),
                (DiagnosticFolder.Screenshots, "Diagnostics/Screenshots"),
                (SettingsFolder.Machines, "Settings/Machines"),
                (SettingsFolder.Loader, A + "Loader"),
                (SettingsFolder.BaseManager, A + "Base Manager"),
                (SettingsFolder.FieldManager, A + "Field Manager"),
                (SettingsFolder.UpdateManager, A + "Update Manager"),
                (SettingsFolder.MachineManager, A + "Machine Manager"),
                (SettingsFolder.Root, "Settings"),
                (SpecialFolder.Downloads, "Downloads"),
                (SpecialFolder.Temp, "Temp"),
                (SpecialFolder.Apps, "Apps"),
            };
            foreach (var c in cases)
            {
                string want = Under(c.rel);
                // Deleting first makes the test prove GetFolderPath itself creates the folder,
                // since first use or an earlier test may already have made it.
                if (Directory.Exists(want)) Directory.Delete(want, true);
                // Get picks the overload by the id's runtime type, so one table can mix the four
                // enum types.
                Assert.Equal(want, Get(c.id));
                // The path is the failure message, so a failure names the folder that was not
                // created.
                Assert.True(Directory.Exists(want), want);
            }
        }

        [Fact]
        public void SpecialFilesArePathsOnlyUnderHomeMivatix()
        {
            var cases = new (SpecialFiles file, string rel)[]
            {
                (SpecialFiles.Devices, "Settings/devices.xml"),
                (SpecialFiles.Register, "Settings/register.xml"),
                (SpecialFiles.WorkData, "Data/workdata.xml"),
                (SpecialFiles.SystemSettings, "Settings/system.xml"),
                (SpecialFiles.UserSettings, "Settings/user.xml"),
                (SpecialFiles.License, "Settings/license.slf"),
                (SpecialFiles.BaseStations, "Settings/basestations.xml"),
            };
            foreach (var c in cases)
            {
                Assert.Equal(Under(c.rel), GetPath(c.file));
                // GetPath only builds the path; the file must not exist afterwards.
                Assert.False(File.Exists(Under(c.rel)));
            }
        }

        [Fact]
        public void MachineSettingsFollowTheSetFolderAndNeedIt()
        {
            // MachineSettingsFolder is static and shared by this class's tests, so the test sets
            // each value it needs; with null, GetPath throws and SpecialFolder.Startup gives null.
            MachineSettingsFolder = null;
            Assert.Throws<ArgumentException>(() => GetPath(SpecialFiles.MachineSettings));
            Assert.Null(GetFolderPath(SpecialFolder.Startup));
            // An empty string is rejected the same as null.
            MachineSettingsFolder = "";
            Assert.Throws<ArgumentException>(() => GetPath(SpecialFiles.MachineSettings));
            string dir = Path.Combine(fx.Home, "machine A");
            MachineSettingsFolder = dir;
            // settings.xml is joined to the set folder, giving Home/machine A/settings.xml with
            // the space kept.
            Assert.Equal(Path.Combine(dir, "settings.xml"), GetPath(SpecialFiles.MachineSettings));
            Assert.Equal(dir, GetFolderPath(SpecialFolder.Startup));
            // Unlike GetFolderPath for the fixed folders, neither call creates the set folder.
            Assert.False(Directory.Exists(dir));
        }

        [Fact]
        public void UnknownIdsAreRejected()
        {
            // 99 is outside each enum's defined values; every overload, and GetPath, throws
            // ArgumentException.
            Assert.Throws<ArgumentException>(() => GetFolderPath((DataFolder)99));
            Assert.Throws<ArgumentException>(() => GetFolderPath((DiagnosticFolder)99));
            Assert.Throws<ArgumentException>(() => GetFolderPath((SettingsFolder)99));
            Assert.Throws<ArgumentException>(() => GetFolderPath((SpecialFolder)99));
            Assert.Throws<ArgumentException>(() => GetPath((SpecialFiles)99));
        }

        [Fact]
        public void CleanFileNameReplacesSeparatorsAndNul()
        {
            Assert.Equal("fields_north_ 1.xml", GetCleanFileName("fields/north\0 1.xml"));
        }
    }

    public class SoftwareTests
    {
        /// <summary>
        /// A null case stands for an unknown version, read as 0.0.0; LatestVersion gives "-" when
        /// both installers are 0.0.0.
        /// </summary>
        private static Version V(string v) => v == null ? new Version(0, 0, 0) : new Version(v);

        [Theory]
        [InlineData(Application, null, null, "-", false)] // nothing known
        [InlineData(Application, null, "1.2.3.4", "1.2.3", true)] // remote only, three parts
        [InlineData(Application, "1.2.3", null, "1.2.3", false)] // local only
        [InlineData(Application, "1.2", null, "1.2", false)] // local only, no build part
        [InlineData(Application, "1.2.3", "1.3.0", "1.3.0", true)] // remote newer
        [InlineData(SpitfireOS, "2.0.1.7", "2.0.1.6", "2.0.1.7", false)] // local newer, four parts
        public void LatestVersionPicksTheNewerInstaller(ProductIds id, string local, string remote, string latest, bool download)
        {
            var s = new Software { Id = id, LocalInstallerVersion = V(local), RemoteInstallerVersion = V(remote) };
            Assert.Equal(latest, s.LatestVersion);
            Assert.Equal(download, s.DownloadRequired);
        }

        [Fact]
        public void DownloadRequiredFollowsTheLastRead()
        {
            // LatestVersion is read before each DownloadRequired check; once the local installer
            // reaches 1.3.0, the same object reports no download.
            var s = new Software { LocalInstallerVersion = V("1.2.3"), RemoteInstallerVersion = V("1.3.0") };
            Assert.Equal("1.3.0", s.LatestVersion);
            Assert.True(s.DownloadRequired);
            s.LocalInstallerVersion = V("1.3.0");
            Assert.Equal("1.3.0", s.LatestVersion);
            Assert.False(s.DownloadRequired);
        }

        /// <summary>
        /// With installed and remote both 0.0.0, nothing newer is known, so IsUptodate is true.
        /// </summary>
        [Theory]
        [InlineData(null, null, true)] // no installer known
        [InlineData("1.3.0", "1.3.0", true)]
        [InlineData("1.2.3", "1.3.0", false)]
        public void IsUptodateComparesInstalledWithLatest(string installed, string remote, bool uptodate)
        {
            var s = new Software { InstalledVersion = V(installed), RemoteInstallerVersion = V(remote) };
            Assert.Equal(uptodate, s.IsUptodate);
        }

        /// <summary>
        /// HasRestoreOption needs a known restore installer older than the installed version: 1.0.0
        /// below 1.1.0 qualifies, an equal 1.1.0 or an unknown 0.0.0 does not.
        /// </summary>
        [Theory]
        [InlineData(null, "1.1.0", false)] // no restore installer
        [InlineData("1.0.0", "1.1.0", true)]
        [InlineData("1.1.0", "1.1.0", false)]
        public void RestoreIsOfferedOnlyForAnOlderInstaller(string restore, string installed, bool offered)
        {
            var s = new Software { RestoreInstallerVersion = V(restore), InstalledVersion = V(installed) };
            Assert.Equal(offered, s.HasRestoreOption);
        }
    }
}
