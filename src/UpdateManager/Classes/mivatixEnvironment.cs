using System;
using System.Collections.Generic;
using System.IO;
using System.Management;
using System.Diagnostics;
using System.IO.Ports;

namespace UpdateManager.Classes
{
    /// <summary>
    /// MIVATIX environment.
    /// </summary>
    public static class MivatixEnvironment
    {
        #region enums
        /// <summary>
        /// Platform identifiers.
        /// </summary>
        public enum Platform
        {
            /// <summary>
            /// Windows XP embedded or higher
            /// </summary>
            Windows,
            /// <summary>
            /// Spitfire
            /// </summary>
            Linux,
            /// <summary>
            /// Macintosh
            /// </summary>
            Mac
        }

        /// <summary>
        /// Drive identifiers.
        /// </summary>
        private enum DriveId
        {
            /// <summary>
            /// Not detected.
            /// </summary>
            Unknown,
            /// <summary>
            /// c:\
            /// </summary>
            C,
            /// <summary>
            /// d:\
            /// </summary>
            D,
            /// <summary>
            /// Home
            /// </summary>
            Home
        }

        /// <summary>
        /// Data structure identifiers.
        /// </summary>
        private enum DataStructureId
        {
            /// <summary>
            /// Legacy data structure.
            /// </summary>
            ObroRix3,
            /// <summary>
            /// New data structure.
            /// </summary>
            ObroRix4
        }

        /// <summary>
        /// Data folders.
        /// </summary>
        public enum DataFolder
        {
            /// <summary>
            /// Root folder
            /// </summary>
            Root,
            /// <summary>
            /// Fields
            /// </summary>
            Fields,
            /// <summary>
            /// Tasks
            /// </summary>
            Tasks,
            /// <summary>
            /// Vra
            /// </summary>
            Vra,
            /// <summary>
            /// Overlap
            /// </summary>
            Overlap,
            /// <summary>
            /// Coverage
            /// </summary>
            Coverage,
            /// <summary>
            /// Grid
            /// </summary>
            Grid
        }

        /// <summary>
        /// Diagnostic folders.
        /// </summary>
        public enum DiagnosticFolder
        {
            /// <summary>
            /// Can log
            /// </summary>
            Can,
            /// <summary>
            /// Bin log
            /// </summary>
            Bin,
            /// <summary>
            /// GPS log
            /// </summary>
            Gps,
            /// <summary>
            /// SCM log
            /// </summary>
            Scm,
            /// <summary>
            /// Debug log
            /// </summary>
            Debug,
            /// <summary>
            /// Screenshots
            /// </summary>
            Screenshots
        }

        /// <summary>
        /// Settings folders.
        /// </summary>
        public enum SettingsFolder
        {
            /// <summary>
            /// Root folder
            /// </summary>
            Root,            
            /// <summary>
            /// Loader application
            /// </summary>
            Loader,
            /// <summary>
            /// Base Manager application
            /// </summary>
            BaseManager,
            /// <summary>
            /// Field Manager application
            /// </summary>
            FieldManager,
            /// <summary>
            /// Update Manager application
            /// </summary>
            UpdateManager,
            /// <summary>
            /// Machine Manager application
            /// </summary>
            MachineManager,
            /// <summary>
            /// Machines
            /// </summary>
            Machines
        }

        /// <summary>
        /// Special system files.
        /// </summary>
        public enum SpecialFiles
        {
            /// <summary>
            /// Device settings (devices.xml)
            /// </summary>
            Devices,
            /// <summary>
            /// Register (register.xml)
            /// </summary>
            Register,
            /// <summary>
            /// Session work data (workdata.xml)
            /// </summary>
            WorkData,
            /// <summary>
            /// User settings.
            /// </summary>
            UserSettings,
            /// <summary>
            /// System settings.
            /// </summary>
            SystemSettings,
            /// <summary>
            /// Machine settings file
            /// </summary>
            MachineSettings,
            /// <summary>
            /// License file
            /// </summary>
            License,
            /// <summary>
            /// Base station file
            /// </summary>
            BaseStations,
        }

        /// <summary>
        /// Special system folder.
        /// </summary>
        public enum SpecialFolder
        {
            /// <summary>
            /// Startup folder.
            /// </summary>
            Startup,
            /// <summary>
            /// System root folder.
            /// </summary>
            SystemRoot,
            /// <summary>
            /// Downloads folder.
            /// </summary>
            Downloads,
            /// <summary>
            /// Folder for applications.
            /// </summary>
            Apps,
            /// <summary>
            /// Temp folder.
            /// </summary>
            Temp
        }
        #endregion
        #region private
        // active storage device
        private static DriveId activeDrive;

        // data structure
        private static DataStructureId dataStructure;
        #endregion 
        #region open
        /// <summary>
        /// Returns the path to the given special folder. The folder is automatically created if it does not yet exist.
        /// </summary>
        /// <param name="folder">Special folder identifier</param>
        /// <returns>Path to folder</returns>
        public static string GetFolderPath(SpecialFolder folder)
        {
            // Calling GetDriveRoot first runs drive and data structure detection, so every branch
            // below sees the final activeDrive and dataStructure.
            string path = GetDriveRoot();
            switch (folder)
            {
                case SpecialFolder.Startup:
                    // Startup returns MachineSettingsFolder as it stands, without creating it; it
                    // is null until a caller sets it.
                    return MachineSettingsFolder;
                case SpecialFolder.SystemRoot:
                    // SystemRoot is returned before the create step, since the drive root already
                    // exists.
                    return path;
                case SpecialFolder.Downloads:
                    path = Path.Combine(path, Path.Combine("MIVATIX", "Downloads"));
                    break;
                case SpecialFolder.Temp:
                    path = Path.Combine(path, Path.Combine("MIVATIX", "Temp"));
                    break;
                case SpecialFolder.Apps:
                    // On Windows the apps folder is the system program files folder, preferring
                    // the 32-bit one on 64-bit systems; on Linux it lives under the MIVATIX tree.
                    if (RunningPlatform == Platform.Windows)
                    {
                        path = "C:\\Program Files (x86)";
                        if (!Directory.Exists(path))
                        {
                            path = "C:\\Program Files";
                        }
                    }
                    else
                    {
                        path = Path.Combine(path, Path.Combine("MIVATIX", "Apps"));
                    }
                    break;
                default:
                    throw new ArgumentException("Invalid special folder");
            }
            // Every branch that breaks out of the switch reaches this point, so Downloads, Temp
            // and Apps are created on first use.
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);

            return path;
        }

        /// <summary>
        /// Returns the path to the given data folder. The folder is automatically created if it does not yet exist.
        /// </summary>
        /// <param name="folder">Data folder identifier</param>
        /// <returns>Path to data folder</returns>
        public static string GetFolderPath(DataFolder folder)
        {
            string path = GetDriveRoot();

            // The layout depends on the data structure found at startup: ObroRix4 nests under
            // MIVATIX\Data, while the legacy layout uses c:\ObroRix with its own folder names.
            if (dataStructure == DataStructureId.ObroRix4)
            {
                path = Path.Combine(path, Path.Combine("MIVATIX", "Data"));

                switch (folder)
                {
                    case DataFolder.Root:
                        break;
                    case DataFolder.Fields:
                        path = Path.Combine(path, "Fields");
                        break;
                    case DataFolder.Tasks:
                        path = Path.Combine(path, "Tasks");
                        break;
                    case DataFolder.Coverage:
                        path = Path.Combine(path, "Coverage");
                        break;
                    case DataFolder.Overlap:
                        path = Path.Combine(path, "Overlap");
                        break;
                    case DataFolder.Vra:
                        path = Path.Combine(path, "Vra");
                        break;
                    case DataFolder.Grid:
                        path = Path.Combine(path, "Grid");
                        break;
                    default:
                        throw new ArgumentException("Invalid data folder");
                }
            }
            else
            {
                // Legacy paths are built by string concatenation with backslashes and a trailing
                // separator, for example "c:\" + "ObroRix\" + "TaskData\" gives
                // c:\ObroRix\TaskData\. This layout is only chosen on Windows.
                path += "ObroRix\\";

                switch (folder)
                {
                    case DataFolder.Root:
                        break;
                    case DataFolder.Fields:
                        // In the legacy layout, field data shares the ObroRix root folder, so
                        // Fields and Root give the same path.
                        break;
                    case DataFolder.Tasks:
                        path += "TaskData\\";
                        break;
                    case DataFolder.Overlap:
                        path += "OverlapData\\";
                        break;
                    case DataFolder.Coverage:
                        path += "CoverageData\\";
                        break;
                    case DataFolder.Vra:
                    // Vra and Grid both map to the same legacy Shapefiles folder.
                    case DataFolder.Grid:
                        path += "Shapefiles\\";
                        break;
                    default:
                        throw new ArgumentException("Invalid data folder");
                }
            }

            // create folder
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);

            return path;
        }

        /// <summary>
        /// Returns the path to the given diagnostic folder. The folder is automatically created if it does not yet exist.
        /// </summary>
        /// <param name="folder">Diagnostic folder identifier</param>
        /// <returns>Path to data folder</returns>
        public static string GetFolderPath(DiagnosticFolder folder)
        {
            string path = GetDriveRoot();

            // Only the ObroRix4 layout adds MIVATIX\Diagnostics; legacy logs sit directly on the
            // drive root, for example c:\CanLog.
            if (dataStructure == DataStructureId.ObroRix4)
            {
                path = Path.Combine(path, Path.Combine("MIVATIX", "Diagnostics"));
            }

            switch (folder)
            {
                case DiagnosticFolder.Can:
                    path = Path.Combine(path, "CanLog");
                    break;
                case DiagnosticFolder.Bin:
                    path = Path.Combine(path, "BinLog");
                    break;
                case DiagnosticFolder.Gps:
                    path = Path.Combine(path, "GpsLog");
                    break;
                case DiagnosticFolder.Scm:
                    path = Path.Combine(path, "ScmLog");
                    break;
                case DiagnosticFolder.Debug:
                    path = Path.Combine(path, "Debug");
                    break;
                case DiagnosticFolder.Screenshots:
                    path = Path.Combine(path, "Screenshots");
                    break;
                default:
                    throw new ArgumentException("Invalid diagnostic folder");
            }

            // create folder
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);

            return path;
        }

        /// <summary>
        /// Returns the path to the given settings folder. The folder is automatically created if it does not yet exist.
        /// </summary>
        /// <param name="folder">Application folder identifier</param>
        /// <returns>Path to settings folder</returns>
        public static string GetFolderPath(SettingsFolder folder)
        {
            string path = GetDriveRoot();

            if (dataStructure == DataStructureId.ObroRix4)
            {
                path = Path.Combine(path, Path.Combine("MIVATIX", "Settings"));

                switch (folder)
                {
                    case SettingsFolder.Root:
                        break;
                    case SettingsFolder.Machines:
                        path = Path.Combine(path, "Machines");
                        break;
                    case SettingsFolder.BaseManager:
                        path = Path.Combine(path, Path.Combine("Applications", "Base Manager"));
                        break;
                    case SettingsFolder.FieldManager:
                        path = Path.Combine(path, Path.Combine("Applications", "Field Manager"));
                        break;
                    case SettingsFolder.Loader:
                        path = Path.Combine(path, Path.Combine("Applications", "Loader"));
                        break;
                    case SettingsFolder.UpdateManager:
                        path = Path.Combine(path, Path.Combine("Applications", "Update Manager"));
                        break;
                    case SettingsFolder.MachineManager:
                        path = Path.Combine(path, Path.Combine("Applications", "Machine Manager"));
                        break;
                    default:
                        throw new ArgumentException("Invalid application folder");
                }
            }
            else
            {
                // The legacy settings for each application sit in its own folder under Program
                // Files on the active drive, for example c:\Program Files\ObroRix Loader\.
                path += "Program Files\\";

                switch (folder)
                {
                    case SettingsFolder.BaseManager:
                        path += "ObroRix Base Manager\\";
                        break;
                    case SettingsFolder.FieldManager:
                        path += "ObroRix Perceel Manager\\";
                        break;
                    case SettingsFolder.Loader:
                        path += "ObroRix Loader\\";
                        break;
                    case SettingsFolder.UpdateManager:
                        path += "ObroRix Update Manager\\";
                        break;
                    case SettingsFolder.MachineManager:
                        path += "ObroRix Machine Manager\\";
                        break;
                    // Root and Machines have no legacy folder, so they throw here.
                    default:
                        throw new ArgumentException("Invalid application folder");
                }
            }
            if (!Directory.Exists(path))
                Directory.CreateDirectory(path);

            return path;
        }

        /// <summary>
        /// Returns the full path to the given file.
        /// </summary>
        /// <param name="file"></param>
        /// <returns>Full path to file</returns>
        public static string GetPath(SpecialFiles file)
        {
            // Checked before drive detection, so a missing machine settings folder fails fast for
            // either layout.
            if (file == SpecialFiles.MachineSettings && string.IsNullOrEmpty(MachineSettingsFolder))
            {
                throw new ArgumentException("Machine settings folder is not defined");
            }

            // get storage device
            string path = GetDriveRoot();

            if (dataStructure == DataStructureId.ObroRix4)
            {
                path = Path.Combine(path, "MIVATIX");

                // File paths are returned without creating their folders or checking that the file
                // exists.
                switch (file)
                {
                    case SpecialFiles.Devices:
                        return Path.Combine(path, Path.Combine("Settings", "devices.xml"));
                    case SpecialFiles.Register:
                        return Path.Combine(path, Path.Combine("Settings", "register.xml"));
                    case SpecialFiles.WorkData:
                        return Path.Combine(path, Path.Combine("Data", "workdata.xml"));
                    case SpecialFiles.SystemSettings:
                        return Path.Combine(path, Path.Combine("Settings", "system.xml"));
                    case SpecialFiles.UserSettings:
                        return Path.Combine(path, Path.Combine("Settings", "user.xml"));
                    case SpecialFiles.License:
                        return Path.Combine(path, Path.Combine("Settings", "license.slf"));
                    case SpecialFiles.BaseStations:
                        return Path.Combine(path, Path.Combine("Settings", "basestations.xml"));
                    case SpecialFiles.MachineSettings:
                        // The machine settings file follows MachineSettingsFolder, not the active
                        // drive.
                        return Path.Combine(MachineSettingsFolder, "settings.xml");
                    default:
                        throw new ArgumentException("Invalid file");
                }
            }
            else
            {
                switch (file)
                {
                    case SpecialFiles.Devices:
                        return path + "ObroRix\\devices.xml";
                    case SpecialFiles.Register:
                        return path + "ObroRix\\register.xml";
                    case SpecialFiles.WorkData:
                        return path + "ObroRix\\workdata.xml";
                    case SpecialFiles.SystemSettings:
                        return path + "ObroRix\\system.xml";
                    case SpecialFiles.UserSettings:
                        return path + "ObroRix\\user.xml";
                    case SpecialFiles.License:
                        return path + "ObroRix\\license.slf";
                    case SpecialFiles.BaseStations:
                        return path + "ObroRix\\basestations.xml";
                    case SpecialFiles.MachineSettings:
                        return MachineSettingsFolder + "\\settings.xml";
                    default:
                        throw new ArgumentException("Invalid file");
                }
            }
        }

        /// <summary>
        /// Returns a list with paths of removable drives.
        /// </summary>
        /// <returns>List of paths</returns>
        public static string[] GetRemovableDrives()
        {
            List<string> removables = new List<string>();

            if (RunningPlatform == Platform.Windows)
            {
                AutoDetectDataStructure();
                foreach (DriveInfo drive in DriveInfo.GetDrives())
                {
                    if (drive.DriveType != DriveType.Removable)
                        continue;                    
                    // Skips a removable drive whose letter matches the active data drive, so the
                    // system storage is not offered as removable media.
                    if (activeDrive == DriveId.C && drive.Name.ToUpper().IndexOf("C:") != -1)
                        continue;
                    if (activeDrive == DriveId.D && drive.Name.ToUpper().IndexOf("D:") != -1)
                        continue;
                    // Drives without inserted media report not ready and are left out.
                    if (!drive.IsReady)
                        continue;
                    removables.Add(drive.Name);
                }

                return removables.ToArray();
            }
            else if (RunningPlatform == Platform.Linux) 
            {
                // Tries /media/<user name> first.
                string mediaPath = Path.DirectorySeparatorChar + Path.Combine("media", Environment.UserName);
                if (!Directory.Exists(mediaPath))
                {
                    mediaPath = Path.DirectorySeparatorChar + "media";                    
                    removables.AddRange(Directory.GetDirectories(mediaPath));
                    // The internal card mount is removed from the plain /media list so only
                    // external media remain.
                    removables.Remove("/media/mmcblk0p1");                    
                    return removables.ToArray();
                }

                return Directory.GetDirectories(mediaPath);
            }
            else 
            {
                throw new ApplicationException("Mac OS is not supported");
            }
        }

        /// <summary>
        /// Replaces special chars in name with an underscore and returns result.
        /// </summary>
        /// <param name="name">Name</param>
        /// <returns>Clean name</returns>
        public static string GetCleanFileName(string name)
        {
            // Both the file name and path invalid sets are applied, so separators such as slashes
            // also become underscores.
            string invalids = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
            foreach (char c in invalids)
            {
                name = name.Replace(c.ToString(), "_");
            }
            return name;
        }

        /// <summary>
        /// Returns a list of available serial ports.
        /// </summary>
        /// <returns>Array of string</returns>
        public static string[] GetSerialPortNames()
        {
            if (RunningPlatform == Platform.Windows)
            {
                return SerialPort.GetPortNames();
            }
            else if (RunningPlatform == Platform.Linux)
            {
                // On Linux the port list is fixed rather than probed, so the names are returned
                // whether or not the devices exist.
                return new[] {
                "/dev/ttymxc0",
                "/dev/ttymxc2",
                "/dev/ttymxc4",
                "/dev/ttyUSB0",
                "/dev/ttyUSB1",
                "/dev/ttyUSB2",
                "/dev/ttyS0"
                };
            }
            else
            {
                throw new ApplicationException("Mac OS is not supported");
            }
        }
        #endregion #region Open
        #region private
        /// <summary>
        /// Detection runs once: after activeDrive leaves Unknown, later calls return at once. It
        /// chooses the storage drive and whether the legacy or new layout is used.
        /// </summary>
        private static void AutoDetectDataStructure()
        {
            // auto detect storage device
            if (activeDrive == DriveId.Unknown)
            {
                // linux
                if (RunningPlatform == Platform.Linux)
                {
                    // On Linux, data always lives under HOME in the new layout, and the base data
                    // and machine folders are created at once.
                    activeDrive = DriveId.Home;
                    dataStructure = DataStructureId.ObroRix4;

                    // These calls reenter GetDriveRoot and this method; activeDrive is already
                    // set, so the reentry returns immediately.
                    GetFolderPath(DataFolder.Root);
                    GetFolderPath(SettingsFolder.Machines);
                    return;
                }
                // mac
                else if (RunningPlatform == Platform.Mac)
                {
                    throw new ApplicationException("Mac OS is not supported");
                }

                try
                {
                    // get drive of windows installation
                    ManagementClass diskClass = new ManagementClass("Win32_Diskdrive");
                    foreach (ManagementObject disk in diskClass.GetInstances())
                    {
                        // Only the first physical disk is inspected, since it is taken to hold the
                        // Windows installation.
                        if ((uint)(disk["Index"]) == 0)
                        {
                            // windows
                            ManagementObjectCollection partitions = disk.GetRelated("Win32_DiskPartition");
                            // A multi-partition first disk means data may be on a D: partition;
                            // with one partition, C: is used.
                            if (partitions.Count > 1)
                            {
                                foreach (ManagementObject partition in partitions)
                                {
                                    ManagementObjectCollection volumeRelated = partition.GetRelated("Win32_LogicalDisk");
                                    if (volumeRelated.Count > 1)
                                    {
                                        // A partition with more than one logical disk is not
                                        // expected; the throw is caught below and leads to the C:
                                        // fallback.
                                        throw new InvalidOperationException();
                                    }

                                    foreach (ManagementObject logicalDisk in volumeRelated)
                                    {
                                        if (string.Compare((string)(logicalDisk["Name"]), "d:", true) == 0)
                                        {
                                            activeDrive = DriveId.D;
                                            break;
                                        }
                                    }

                                    if (activeDrive == DriveId.D)
                                    {
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                activeDrive = DriveId.C;
                            }
                        }

                        // Stops scanning disks once a drive was chosen for disk index 0.
                        if (activeDrive != DriveId.Unknown)
                            break;
                    }
                }
                catch (Exception exc)
                {
                    // WMI failures are only logged; the finally block guarantees a usable default.
                    Console.WriteLine(exc.Message);
                }
                finally
                {
                    // Falls back to C: if WMI gave no answer, so activeDrive is never Unknown
                    // after detection.
                    if (activeDrive == DriveId.Unknown)
                        activeDrive = DriveId.C;
                }

                // determine storage structure
                if (Directory.Exists("C:\\ObroRix"))
                {
                    // An existing c:\ObroRix folder forces the legacy layout on C:, overriding a
                    // D: drive found above.
                    activeDrive = DriveId.C;
                    dataStructure = DataStructureId.ObroRix3;
                }
                else
                {
                    dataStructure = DataStructureId.ObroRix4;

                    // The new layout's root data and machine folders are created at once.
                    GetFolderPath(DataFolder.Root);
                    GetFolderPath(SettingsFolder.Machines);
                }
            }            
        }

        #endregion #region private
        #region properties
        /// <summary>
        /// Gets the platform.
        /// </summary>
        public static Platform RunningPlatform
        {
            get
            {
                switch (Environment.OSVersion.Platform)
                {
                    case PlatformID.Unix:
                        // Non-short-circuit & checks all four folders; only when all exist, as on
                        // macOS, is a Unix system treated as Mac.
                        bool exists =
                            System.IO.Directory.Exists("/Applications") &
                            System.IO.Directory.Exists("/System") &
                            System.IO.Directory.Exists("/Users") &
                            System.IO.Directory.Exists("/Volumes");
                        return exists ? Platform.Mac : Platform.Linux;
                    case PlatformID.MacOSX:
                        return Platform.Mac;
                    // Any platform other than Unix or MacOSX counts as Windows.
                    default:
                        return Platform.Windows;
                }
            }
        }
        
        /// <summary>
        /// Gets the Spitfire OS version. Returns a zero version if not available (e.g. in Windows or Mac).
        /// </summary>        
        public static Version SpitfireOSVersion
        {
            get 
            {
                // A zero version is returned on Windows or when the version file is missing.
                Version ver = new Version(0, 0, 0);
                if (RunningPlatform != Platform.Windows)
                {
                    string versionPath = "/etc/raven/version";
                    if (File.Exists(versionPath))
                    {
                        // The file content is parsed as-is, so a trailing newline or malformed
                        // text makes the Version constructor throw.
                        ver = new Version(File.ReadAllText(versionPath)); 
                    }
                }

                return ver;
            }
        }

        /// <summary>
        /// Gets/sets the current machine settings folder path.
        /// </summary>
        public static string MachineSettingsFolder
        {
            // The getter is private, so outside code can set the folder but only this class reads
            // it.
            private get;
            set;
        }

        /// <summary>
        /// Returns or sets the name of the active profile.
        /// </summary>
        public static string ProfileName
        {
            get;
            set;
        }
        #endregion
        #region private_methods
        private static string GetDriveRoot()
        {
            // Detection must run before the switch, or activeDrive would still be Unknown on the
            // first call.
            AutoDetectDataStructure();

            switch (activeDrive)
            {
                case DriveId.Home:
                    // Returns null if HOME is unset.
                    return Environment.GetEnvironmentVariable("HOME");
                case DriveId.D:
                    return "d:\\";
                case DriveId.C:                
                default:
                    return "c:\\";
            }
        }
        #endregion
    }
}
