// STAND-IN: not the vendor's code. A small replacement for the OPC DA automation server object (GBDAAutomation,
// a Windows COM library) with only the members the project's clsOPCDA calls. The "server" is the HistorianStore file
// of that name; reading an item gives its latest stored value, quality and time stamp.
using System;
using System.Linq;
using HistorianStandIn;

namespace GBDAAutomation
{
    public class OPCServer
    {
        public string ServerName { get; private set; }
        public string ServerNode { get; private set; }
        public bool IsConnected { get; private set; }

        public void Connect(string progId, object node = null)
        {
            if (!HistorianStore.Exists(progId)) throw new InvalidOperationException("OPC DA server not found: " + progId);
            ServerName = progId; ServerNode = Convert.ToString(node); IsConnected = true;
        }

        public void Disconnect() { IsConnected = false; }

        public object GetOPCServers(object node = null) => HistorianStore.Servers().ToArray();

        public OPCBrowser CreateBrowser()
        {
            if (!IsConnected) throw new InvalidOperationException("Server is not connected.");
            return new OPCBrowser(HistorianStore.Tags(ServerName));
        }

        // Returns False when the item is unknown.
        public bool ReadItem(string itemId, out object value, out string quality, out DateTime timestamp)
        {
            if (!IsConnected) throw new InvalidOperationException("Server is not connected.");
            var s = HistorianStore.Last(ServerName, itemId);
            value = s?.Value; quality = s?.Quality ?? "Bad"; timestamp = s?.Timestamp ?? DateTime.Now;
            return s != null;
        }
    }

    // The leaves of the server's (flat) address space; the item id of a leaf is its name.
    public class OPCBrowser : System.Collections.IEnumerable
    {
        readonly System.Collections.Generic.List<string> leaves;
        internal OPCBrowser(System.Collections.Generic.List<string> leaves) { this.leaves = leaves; }
        public int Count => leaves.Count;
        public void ShowLeafs(bool flat = false) { }
        public string GetItemID(string leaf) => leaf;
        public System.Collections.IEnumerator GetEnumerator() => leaves.GetEnumerator();
    }
}
