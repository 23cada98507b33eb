/*
 * Selects which of three passwords a password change applies to.
 */
using System;

namespace PluginInterface.Enum
{
    public enum EPasswordType
    {
        TradePassword,

        AgencyPassword,

        BalancePassword
    }
}
