/*
 * Command-line tool that loads a plug-in config file through ConfigInfoService and prints each
 * setting, every communication URL and every server grouped by its type key. It then asks
 * RandSelectService for a server of the requested type and probes that server with
 * ConnectionService. The optional second argument chooses the type and defaults to 1. It returns 2
 * when the config path is missing and 0 otherwise, even when no server was picked.
 */
using System;
using System.Collections.Generic;
using PluginInterface.Service;
using PluginInterface.VO;

namespace ServerPick
{
    /// <summary>
    /// Reads a plug-in config file and picks a server from it: ServerPick.exe CONFIG [TYPE]
    /// </summary>
    internal class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: ServerPick.exe CONFIG [TYPE]");
                return 2;
            }
            // int.Parse throws on a TYPE that is not a number, so a bad second argument ends the
            // program with an exception instead of the usage text.
            int num = args.Length > 1 ? int.Parse(args[1]) : 1;

            PluginConfigInfoVO info = ConfigInfoService.GetPluginInfo(args[0]);
            Console.WriteLine("Text: " + info.Text);
            Console.WriteLine("DisplayType: " + info.DisplayType);
            Console.WriteLine("Enable: " + info.IsEnable);
            Console.WriteLine("Http: " + info.Http);
            Console.WriteLine("CommunicationUrl: " + info.StrCommunicationUrl);
            foreach (KeyValuePair<string, string> url in info.StrCommunicationUrls)
            {
                Console.WriteLine("  " + url.Key + ": " + url.Value);
            }
            Console.WriteLine("LoginedUrl: " + info.LogonedUrl);
            Console.WriteLine("PreLoginUrl: " + info.PreLogonedUrl);
            Console.WriteLine("IsNeedLogon: " + info.IsNeedLogon + ", IsShowPreLogon: " + info.IsShowPreLogon);
            foreach (KeyValuePair<int, List<ServerInfoVO>> group in info.ServerInfoListDictionary)
            {
                foreach (ServerInfoVO server in group.Value)
                {
                    Console.WriteLine("Server " + group.Key + ": " + server.ServerName + " " + server.IPAddress + ":" + server.Port);
                }
            }

            ServerInfoVO picked = RandSelectService.GetServer(info.ServerInfoListDictionary, num);
            // The && keeps TestServer from ever receiving null; when nothing was picked, answers
            // stays false but is not printed, because "none" is shown instead.
            bool answers = picked != null && ConnectionService.TestServer(picked);
            Console.WriteLine("Picked for type " + num + ": " + (picked == null ? "none" : picked.ServerName + " " + picked.IPAddress + ":" + picked.Port + (answers ? "" : " (no server answered)")));
            return 0;
        }
    }
}
