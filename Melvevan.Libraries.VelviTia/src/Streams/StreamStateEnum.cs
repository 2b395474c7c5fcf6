/*
 * Stream states, each carrying a short marker string in its Description attribute.
 */
using System.ComponentModel;

namespace Melvevan.Libraries.VelviTia.Streams;

public enum StreamStateEnum
{
    [Description("<--")] Start,

    [Description("---")] Progress,

    [Description("--|")] Complete,
    [Description("???")] NotSure = 99
}
