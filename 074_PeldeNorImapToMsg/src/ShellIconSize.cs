/*
 * Defines two unsigned icon size values, large and small, as enum members.
 */
namespace PeldeNor.ImapToMsg
{
    public enum ShellIconSize : uint
    {
        LargeIcon = 0x100U,
        SmallIcon = 0x101U
    }
}
