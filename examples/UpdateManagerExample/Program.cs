// Shows the calls of the UpdateManager library: MivatixEnvironment's folders and files, and a Software's version state.
// On Linux the folders are created under $HOME/MIVATIX: run it with HOME set to a scratch folder.
using System;
using UpdateManager.Classes;
using Env = UpdateManager.Classes.MivatixEnvironment;

class Program
{
    static void Main()
    {
        Console.WriteLine("Platform:      " + Env.RunningPlatform + ", Spitfire OS " + Env.SpitfireOSVersion);
        Console.WriteLine("System root:   " + Env.GetFolderPath(Env.SpecialFolder.SystemRoot));
        Console.WriteLine("Downloads:     " + Env.GetFolderPath(Env.SpecialFolder.Downloads));
        Console.WriteLine("Data tasks:    " + Env.GetFolderPath(Env.DataFolder.Tasks));
        Console.WriteLine("Gps log:       " + Env.GetFolderPath(Env.DiagnosticFolder.Gps));
        Console.WriteLine("Loader:        " + Env.GetFolderPath(Env.SettingsFolder.Loader));
        Console.WriteLine("Devices file:  " + Env.GetPath(Env.SpecialFiles.Devices));
        // MachineSettings is built from this folder, so it is set before the machine file is asked
        // for; GetPath of MachineSettings throws ArgumentException while the folder is null or
        // empty.
        Env.MachineSettingsFolder = Env.GetFolderPath(Env.SettingsFolder.Machines);
        Console.WriteLine("Machine file:  " + Env.GetPath(Env.SpecialFiles.MachineSettings));
        // Slashes and the NUL character each become an underscore, so this prints "field
        // 1_2_.xml".
        Console.WriteLine("Clean name:    " + Env.GetCleanFileName("field 1/2\0.xml"));

        // Remote 1.3.0 is newer than local 1.2.0, so latest shows 1.3.0, installed 1.2.0 is not up
        // to date, a download is required, and restore 1.1.0, older than installed, is offered.
        Show(new Software { Name = "Field Manager", InstalledVersion = new Version(1, 2, 0),
            LocalInstallerVersion = new Version(1, 2, 0), RemoteInstallerVersion = new Version(1, 3, 0),
            RestoreInstallerVersion = new Version(1, 1, 0) });
        // SpitfireOS makes the latest version show all four parts of the local installer's
        // 2.0.1.7.
        Show(new Software { Name = "Spitfire OS", Id = ProductIds.SpitfireOS,
            InstalledVersion = new Version(2, 0, 1, 7), LocalInstallerVersion = new Version(2, 0, 1, 7) });
    }

    static void Show(Software s)
    {
        Console.WriteLine("{0}: installed {1}, latest {2}, up to date {3}, restore {4}, download {5}",
            s.Name, s.InstalledVersion, s.LatestVersion, s.IsUptodate, s.HasRestoreOption, s.DownloadRequired);
    }
}
