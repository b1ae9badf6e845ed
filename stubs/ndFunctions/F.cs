// Stand-in for the phone link's function centre (ndFunctions.F and its commands, ndQCommand):
// it answers from a state kept in the phone folder (PHONE_ROOT/.phone/: "network" holds the
// network type, 2 for Wi-Fi; "wifi-ok" holds true or false) and records each command it is sent
// in .phone/commands.log.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Stubs;

namespace ndFunctions
{
    public static class F
    {
        private static string State(string name, string otherwise)
        {
            string file = PhoneFolder.Map("/.phone/" + name);
            return File.Exists(file) ? File.ReadAllText(file).Trim() : otherwise;
        }

        /// <summary>How the phone is linked: 2 for Wi-Fi; 1, a cable, where no state says otherwise.</summary>
        public static int GetNetworkType()
        {
            return PhoneFolder.Root == null ? 0 : int.Parse(State("network", "1"));
        }

        /// <summary>Whether the phone's Wi-Fi access point is fine (waiting up to the seconds given).</summary>
        public static bool IsWifiAPCommonOkAsynch(int seconds)
        {
            return bool.Parse(State("wifi-ok", "true"));
        }

        public static class CmdCenter
        {
            /// <summary>Sends the command to the phone's function: the stand-in records it.</summary>
            public static bool SendCommandToFunction(ndQCommand command)
            {
                string log = PhoneFolder.Map("/.phone/commands.log");
                Directory.CreateDirectory(Path.GetDirectoryName(log));
                File.AppendAllText(log, command + "\n");
                return true;
            }
        }
    }
}

/// <summary>A command for one of the phone's functions, with its parameters.</summary>
public class ndQCommand
{
    private readonly List<KeyValuePair<string, object>> parameters = new List<KeyValuePair<string, object>>();

    public string CommandType { get; set; }

    public string FunctionName { get; set; }

    public void SetParam(string name, object value)
    {
        parameters.Add(new KeyValuePair<string, object>(name, value));
    }

    public override string ToString()
    {
        return CommandType + " " + FunctionName + string.Concat(parameters.Select(p => " " + p.Key + "=" + p.Value));
    }
}
