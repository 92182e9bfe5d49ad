// STAND-IN: not the vendor's code. A small replacement for the Proficy Historian client API with only the members
// the project's clsPROFICY_HISTORIAN_API calls: connect with a user and password (returns a handle > 0), read the
// raw samples of a tag between two times, disconnect. The data is the HistorianStore file of the server's name.
using System;
using System.Collections.Generic;
using HistorianStandIn;

namespace Proficy.Historian.ClientAccess.API
{
    public class HistorianSampleRow
    {
        public DateTime TimeStamp;
        public object Value;
        public string Quality;
    }

    public static class HistorianConnection
    {
        static readonly Dictionary<int, string> open = new Dictionary<int, string>();
        static int next = 1;

        public static int Connect(string server, string userName, string password)
        {
            if (!HistorianStore.Exists(server)) throw new InvalidOperationException("Historian server not found: " + server);
            lock (open) { var h = next++; open[h] = server; return h; }
        }

        public static void Disconnect(string server)
        {
            lock (open) { foreach (var k in new List<int>(open.Keys)) if (string.Equals(open[k], server, StringComparison.OrdinalIgnoreCase)) open.Remove(k); }
        }

        // Names of the tags of the connected server that match the mask (* = any text).
        public static List<string> BrowseTags(int handle, string mask)
        {
            string server;
            lock (open) { if (!open.TryGetValue(handle, out server)) throw new InvalidOperationException("Not connected."); }
            var pattern = "^" + System.Text.RegularExpressions.Regex.Escape(string.IsNullOrEmpty(mask) ? "*" : mask).Replace("\\*", ".*") + "$";
            return HistorianStore.Tags(server).FindAll(t => System.Text.RegularExpressions.Regex.IsMatch(t, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase));
        }

        public static List<HistorianSampleRow> ReadRaw(int handle, string tag, DateTime from, DateTime to)
        {
            string server;
            lock (open) { if (!open.TryGetValue(handle, out server)) throw new InvalidOperationException("Not connected."); }
            var r = new List<HistorianSampleRow>();
            foreach (var s in HistorianStore.Read(server, tag, from, to)) r.Add(new HistorianSampleRow { TimeStamp = s.Timestamp, Value = s.Value, Quality = s.Quality });
            return r;
        }
    }
}
