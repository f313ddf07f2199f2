/*
 * Enumerates two icon sizes as unsigned values that differ only in their lowest bit.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PeldeNor.ExchangeToEml
{
    public enum ShellIconSize : uint
    {
        SmallIcon = 0x101u,
        LargeIcon = 0x100u
    }
}
