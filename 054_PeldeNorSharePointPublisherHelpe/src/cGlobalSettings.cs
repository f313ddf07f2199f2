using PeldeNor.SharePointPublisherHelper;

namespace PeldeNor.SharePointPublisherHelperP
{
    /// <summary>
    /// The settings of the "P" publisher, kept in the registry: the same configured lists,
    /// monitored folders and options as the publisher's team settings (cTeamSettings).
    /// </summary>
    public class cGlobalSettings : cTeamSettings
    {
    }
}
