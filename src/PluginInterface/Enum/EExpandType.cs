/*
 * Names the single extra operation that a plugin's ExpandMethod can be asked to perform.
 */
using System;

namespace PluginInterface.Enum
{
    public enum EExpandType
    {
        AgencyTrade
    }
}
