/*
 * Lists the two URL schemes, http and https, under lowercase names.
 */
using System;

namespace PluginInterface.Enum
{
    public enum EHttpType
    {
        http,
        https
    }
}
