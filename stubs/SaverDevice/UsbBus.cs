// Stands in for SAVER AT/AM units on USB (and the USB bus they sit on). SaverAPI's SaverDLL loads
// this assembly (SaverDevice.dll, from the folder given to SaverDLL.Start) and calls UsbBus.Units
// and UsbBus.Exchange. The environment variable SAVER_SIM_UNITS (comma list, e.g. "AT" or "AT,AM")
// names the attached units; entries other than AT/AM are left to the SAVERII stand-in.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SaverDevice
{
    public static class UsbBus
    {
        private static readonly Dictionary<string, SimulatedUnit> known = new Dictionary<string, SimulatedUnit>();

        /// <summary>The attached units as {device ID, PnP ID, device name}.</summary>
        public static string[][] Units()
        {
            var units = new List<string[]>();
            string[] names = (Environment.GetEnvironmentVariable("SAVER_SIM_UNITS") ?? "").Split(',');
            for (int i = 0; i < names.Length; i++)
            {
                string type = names[i].Trim().ToUpper();
                if (type != "AT" && type != "AM") continue;
                string devID = "SIM" + (i + 1);
                units.Add(new[] { devID, @"USB\VID_0000&PID_5A" + type + @"\" + devID, "SAVER " + type });
            }
            return units.ToArray();
        }

        /// <summary>One bulk transfer out and its reply; null when no such unit is attached.</summary>
        public static byte[] Exchange(string pnpID, byte[] request)
        {
            string[] unit = Units().FirstOrDefault(u => u[1] == pnpID);
            if (unit == null) return null;
            SimulatedUnit sim;
            lock (known)
            {
                if (!known.TryGetValue(pnpID, out sim)) known[pnpID] = sim = new SimulatedUnit(unit[0], unit[2]);
            }
            lock (sim) return sim.Answer(request);
        }
    }
}
