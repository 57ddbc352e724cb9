namespace UpdateManager.Classes
{
    /// <summary>
    /// Product identifiers. Software.LatestVersion shows four version parts for SpitfireOS and three for the others.
    /// </summary>
    public enum ProductIds
    {
        /// <summary>
        /// An application (three-part version).
        /// </summary>
        Application,
        /// <summary>
        /// Spitfire OS (four-part version).
        /// </summary>
        SpitfireOS
    }
}
