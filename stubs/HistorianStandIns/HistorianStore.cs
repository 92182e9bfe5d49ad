// STAND-IN: not the vendor's code. The data store behind the OPC HDA, OPC DA and Proficy Historian stand-ins of this
// folder. Real plant historians can't be had here, so each "server" is one CSV file (tag,timestamp,value,quality)
// in the folder named by the environment variable HISTORIAN_STANDIN_DIR (default: <program folder>/HistorianData).
// A test or tool writes values with Write(); the stand-in servers read them back.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace HistorianStandIn
{
    public sealed class HistorianSample
    {
        public string Tag;
        public DateTime Timestamp;
        public object Value;
        public string Quality;
    }

    public static class HistorianStore
    {
        public static string Folder
        {
            get
            {
                var dir = Environment.GetEnvironmentVariable("HISTORIAN_STANDIN_DIR");
                if (string.IsNullOrEmpty(dir)) dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HistorianData");
                return dir;
            }
        }

        // Server names arrive as host names, ProgIds or URLs (opchda://host/Name): the last path part names the file.
        public static string FileOf(string server)
        {
            var name = (server ?? "").Trim().TrimEnd('/');
            var i = name.LastIndexOf('/');
            if (i >= 0) name = name.Substring(i + 1);
            foreach (var c in Path.GetInvalidFileNameChars()) name = name.Replace(c, '_');
            return Path.Combine(Folder, (name.Length == 0 ? "default" : name) + ".csv");
        }

        public static bool Exists(string server) => File.Exists(FileOf(server));

        public static IEnumerable<string> Servers()
            => Directory.Exists(Folder) ? Directory.GetFiles(Folder, "*.csv").Select(Path.GetFileNameWithoutExtension) : Enumerable.Empty<string>();

        public static void Write(string server, string tag, DateTime timestamp, object value, string quality = "Good")
        {
            Directory.CreateDirectory(Folder);
            var v = Convert.ToString(value, CultureInfo.InvariantCulture);
            File.AppendAllText(FileOf(server), string.Join(",", tag, timestamp.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture), v, quality ?? "Good") + Environment.NewLine);
        }

        public static List<HistorianSample> Read(string server, string tag, DateTime from, DateTime to)
            => All(server).Where(s => string.Equals(s.Tag, tag, StringComparison.OrdinalIgnoreCase) && s.Timestamp >= from && s.Timestamp <= to)
                          .OrderBy(s => s.Timestamp).ToList();

        public static HistorianSample Last(string server, string tag)
            => All(server).Where(s => string.Equals(s.Tag, tag, StringComparison.OrdinalIgnoreCase)).OrderBy(s => s.Timestamp).LastOrDefault();

        // The distinct tag names the server holds, in name order (what a browse of the server lists).
        public static List<string> Tags(string server)
            => All(server).Select(s => s.Tag).Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(t => t, StringComparer.OrdinalIgnoreCase).ToList();

        public static bool HasTag(string server, string tag)
            => All(server).Any(s => string.Equals(s.Tag, tag, StringComparison.OrdinalIgnoreCase));

        // Value at time t: linear between the samples around t; outside the samples, the nearest one.
        public static object Interpolate(List<HistorianSample> ordered, DateTime t)
        {
            if (ordered.Count == 0) return null;
            HistorianSample before = null, after = null;
            foreach (var s in ordered)
            {
                if (s.Timestamp <= t) before = s;
                if (s.Timestamp >= t) { after = s; break; }
            }
            if (before == null) return after.Value;
            if (after == null) return before.Value;
            if (after.Timestamp == before.Timestamp) return before.Value;
            if (!TryDouble(before.Value, out var a) || !TryDouble(after.Value, out var b)) return before.Value;
            var f = (t - before.Timestamp).TotalMilliseconds / (after.Timestamp - before.Timestamp).TotalMilliseconds;
            return a + (b - a) * f;
        }

        public static bool TryDouble(object v, out double d)
            => double.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out d);

        static IEnumerable<HistorianSample> All(string server)
        {
            var file = FileOf(server);
            if (!File.Exists(file)) yield break;
            foreach (var line in File.ReadAllLines(file))
            {
                var p = line.Split(',');
                if (p.Length < 3) continue;
                if (!DateTime.TryParse(p[1], CultureInfo.InvariantCulture, DateTimeStyles.None, out var ts)) continue;
                object val = TryDouble(p[2], out var d) ? (object)d : p[2];
                yield return new HistorianSample { Tag = p[0], Timestamp = ts, Value = val, Quality = p.Length > 3 ? p[3] : "Good" };
            }
        }
    }
}
