using System;

namespace UpdateManager.Classes
{
    /// <summary>
    /// Class to store product information
    /// </summary>
    public class Software
    {
        #region private values

        // Null-version for comparison
        private readonly Version nullVersion = new Version(0, 0, 0);

        #endregion

        #region constructor

        /// <summary>
        /// All versions start at 0.0.0, which the class treats as "not available", so comparisons
        /// never meet null.
        /// </summary>
        public Software()
        {
            this.InstalledVersion = this.nullVersion;
            this.LocalInstallerVersion = this.nullVersion;
            this.RemoteInstallerVersion = this.nullVersion;
            this.RestoreInstallerVersion = this.nullVersion;
        }

        #endregion

        #region public properties
        
        /// <summary>
        /// Gets or sets the product id.
        /// </summary>
        public ProductIds Id { get; set; }
        
        /// <summary>
        /// Gets or sets the software name.
        /// </summary>
        public string Name { get; set; }
        
        /// <summary>
        /// Gets or sets the installed version.
        /// </summary>
        public Version InstalledVersion { get; set; }
        
        /// <summary>
        /// Gets or sets the locally available installer version.
        /// </summary>
        public Version LocalInstallerVersion { get; set; }
        
        /// <summary>
        /// Gets or sets the URL of the installer on the local file system.
        /// </summary>
        public string LocalInstallerPath { get; set; }
               
        /// <summary>
        /// Gets or sets the available remote installer version.
        /// </summary>
        public Version RemoteInstallerVersion { get; set; }
       
        /// <summary>
        /// Gets or sets the URL of the remote installer.
        /// </summary>
        public string RemoteInstallerUrl { get; set; }

        /// <summary>
        /// Gets or sets the URL of the remote (latest) changelog
        /// </summary>
        public string RemoteChangelogUrl { get; set; }

        /// <summary>
        /// Gets or sets the restore installer version.
        /// </summary>
        public Version RestoreInstallerVersion { get; set; }
        
        /// <summary>
        /// Gets or sets the URL of the restore installer.
        /// </summary>
        public string RestoreInstallerUrl { get; set; }
        
        /// <summary>
        /// Gets or sets the path to the executable.
        /// </summary>
        public string ApplicationPath { get; set; }
        
        /// <summary>
        /// Gets or sets the sequence number for the update package
        /// </summary>
        public int SequenceNumber { get; set; }        

        /// <summary>
        /// Gets if a download is required
        /// </summary>
        public bool DownloadRequired { get; private set; }

        #endregion

        #region public methodes

        /// <summary>
        /// Gets the latest available version.
        /// </summary>
        public string LatestVersion
        {
            get
            {
                this.DownloadRequired = false;
                // With no local or remote installer known, "-" is returned; IsUptodate relies on
                // this marker.
                if (this.LocalInstallerVersion.Equals(this.nullVersion) && this.RemoteInstallerVersion.Equals(this.nullVersion))
                    return "-";

                int buildPosition = Id == ProductIds.SpitfireOS ? 4 : 3;
                
                if (this.LocalInstallerVersion.Equals(nullVersion))
                {
                    // A side effect of reading this property: DownloadRequired follows the last read.
                    this.DownloadRequired = true;
                    return RemoteInstallerVersion.ToString(buildPosition);
                }
                else if (RemoteInstallerVersion.Equals(nullVersion))
                    return LocalInstallerVersion.ToString(LocalInstallerVersion.Build == -1 ? 2 : buildPosition);
                else if (this.RemoteInstallerVersion.CompareTo(this.LocalInstallerVersion) > 0)
                {
                    DownloadRequired = true;
                    return this.RemoteInstallerVersion.ToString(buildPosition);
                }
                else
                    return LocalInstallerVersion.ToString(LocalInstallerVersion.Build == -1 ? 2 : buildPosition);
            }
        }

        /// <summary>
        /// Gets if the product is up to date
        /// </summary>
        public bool IsUptodate
        {
            get
            {
                // does local or remote installer exist?
                if (!LatestVersion.Equals("-"))
                {
                    Version ver = new Version(this.LatestVersion);
                    return this.InstalledVersion.CompareTo(ver) >= 0;
                }
                // With no installer known at all, the product counts as up to date.
                return true;
            }
        }

        /// <summary>
        /// Gets if a restore option is available
        /// </summary>
        public bool HasRestoreOption
        {
            get
            {
                if (!this.RestoreInstallerVersion.Equals(this.nullVersion))
                {
                    // A restore is only offered when the restore installer is older than the
                    // installed version, for example restore 1.0.0 against installed 1.1.0.
                    return this.RestoreInstallerVersion.CompareTo(this.InstalledVersion) < 0;
                }
                return false;
            }
        }

        #endregion
    }
}
