// STAND-IN: not the vendor's code. A small replacement for the OPC .NET client API (Opc, Opc.Hda, OpcCom) with only
// the members TalveRel calls. There is no OPC HDA server (a Windows COM host) here: a Server "connects" to the
// HistorianStore file named by its URL and answers CreateItems/ValidateItems/ReadProcessed from the stored samples.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using HistorianStandIn;

namespace Opc
{
    public class URL
    {
        readonly string text;
        public URL(string url) { text = url ?? ""; }
        public override string ToString() => text;
    }

    public class ResultID
    {
        readonly string name;
        public ResultID(string name) { this.name = name; }
        public override string ToString() => name;
        public static readonly ResultID S_OK = new ResultID("S_OK");
        public static readonly ResultID E_UNKNOWN_ITEM_NAME = new ResultID("E_UNKNOWN_ITEM_NAME");
    }

    public class ItemIdentifier
    {
        public ItemIdentifier() { }
        public ItemIdentifier(string itemName) { ItemName = itemName; }
        public string ItemName { get; set; }
        public object ServerHandle { get; set; }
        public object ClientHandle { get; set; }
    }

    public class IdentifiedResult : ItemIdentifier
    {
        public IdentifiedResult(ItemIdentifier item, ResultID result) : base(item.ItemName) { ServerHandle = item.ServerHandle; ResultID = result; }
        public ResultID ResultID { get; set; }
    }

    public interface IFactory { }
}

namespace OpcCom
{
    public class Factory : Opc.IFactory { }
}

namespace Opc.Hda
{
    public class Time
    {
        public Time(DateTime time) { AbsoluteTime = time; }
        public DateTime AbsoluteTime { get; set; }
    }

    public static class AggregateID
    {
        public const int NOAGGREGATE = 0;
        public const int INTERPOLATIVE = 1;
        public const int AVERAGE = 2;
    }

    public class Item : ItemIdentifier
    {
        public int AggregateID { get; set; }
    }

    /// <summary>
    /// Unlike Opc.Hda.ItemValue, this carries no quality, so ReadProcessed hands back only a time
    /// stamp and a value for each point.
    /// </summary>
    public class ItemValue
    {
        public DateTime Timestamp { get; set; }
        public object Value { get; set; }
    }

    public class ItemValueCollection : ItemIdentifier, IEnumerable
    {
        readonly List<ItemValue> values = new List<ItemValue>();
        public int Count => values.Count;
        public ItemValue this[int index] => values[index];
        public void Add(ItemValue value) => values.Add(value);
        public IEnumerator GetEnumerator() => values.GetEnumerator();
    }

    public class ServerStatus { }

    public class BrowseFilter { }

    public class BrowseElement
    {
        public string Name { get; set; }
        public string ItemName { get; set; }
        public bool IsItem { get; set; }
        public bool HasChildren { get; set; }
    }

    public interface IBrowser : IDisposable
    {
        BrowseElement[] Browse(ItemIdentifier itemID);
    }

    // The server's address space is flat: browsing its root lists every item.
    class Browser : IBrowser
    {
        readonly string server;
        public Browser(string server) { this.server = server; }
        public BrowseElement[] Browse(ItemIdentifier itemID)
            => itemID != null && !string.IsNullOrEmpty(itemID.ItemName) ? new BrowseElement[0]
               : HistorianStore.Tags(server).Select(t => new BrowseElement { Name = t, ItemName = t, IsItem = true }).ToArray();
        public void Dispose() { }
    }

    public class Server : IDisposable
    {
        readonly List<ItemIdentifier> items = new List<ItemIdentifier>();
        int nextHandle = 1;

        public Server(IFactory factory, URL url) { Url = url; }
        public URL Url { get; set; }
        public bool IsConnected { get; private set; }
        string Name => Url?.ToString() ?? "";

        public void Connect()
        {
            if (!HistorianStore.Exists(Name)) throw new InvalidOperationException("OPC HDA server not found: " + Name);
            IsConnected = true;
        }

        public void Disconnect() { IsConnected = false; items.Clear(); }
        public void Dispose() => Disconnect();

        public ItemIdentifier[] Items => items.ToArray();

        public IBrowser CreateBrowser(BrowseFilter[] filters, out ResultID[] results)
        {
            if (!IsConnected) throw new InvalidOperationException("Server is not connected.");
            results = (filters ?? new BrowseFilter[0]).Select(f => ResultID.S_OK).ToArray();
            return new Browser(Name);
        }

        public IdentifiedResult[] CreateItems(ItemIdentifier[] ids)
        {
            var r = new List<IdentifiedResult>();
            foreach (var id in ids)
            {
                if (!HistorianStore.HasTag(Name, id.ItemName)) { r.Add(new IdentifiedResult(id, ResultID.E_UNKNOWN_ITEM_NAME)); continue; }
                var item = new ItemIdentifier(id.ItemName) { ServerHandle = nextHandle++ };
                items.Add(item);
                r.Add(new IdentifiedResult(item, ResultID.S_OK));
            }
            return r.ToArray();
        }

        public IdentifiedResult[] ValidateItems(ItemIdentifier[] ids)
            => ids.Select(id => new IdentifiedResult(id, HistorianStore.HasTag(Name, id.ItemName) ? ResultID.S_OK : ResultID.E_UNKNOWN_ITEM_NAME)).ToArray();

        // One value per interval step (seconds) from start to end; INTERPOLATIVE gives the value at each step,
        // other aggregates the raw samples.
        public ItemValueCollection[] ReadProcessed(Time startTime, Time endTime, long resampleInterval, Item[] itemList)
        {
            if (!IsConnected) throw new InvalidOperationException("Server is not connected.");
            var result = new List<ItemValueCollection>();
            foreach (var item in itemList)
            {
                var col = new ItemValueCollection { ItemName = item.ItemName, ServerHandle = item.ServerHandle };
                var from = startTime.AbsoluteTime; var to = endTime.AbsoluteTime;
                if (item.AggregateID == AggregateID.INTERPOLATIVE && resampleInterval > 0)
                {
                    var samples = HistorianStore.Read(Name, item.ItemName, DateTime.MinValue, DateTime.MaxValue);
                    for (var t = from; t <= to; t = t.AddSeconds(resampleInterval))
                        col.Add(new ItemValue { Timestamp = t, Value = HistorianStore.Interpolate(samples, t) });
                }
                else
                {
                    // Any aggregate other than INTERPOLATIVE, AVERAGE included, returns every raw
                    // sample between the two times with its own time stamp. An OPC HDA server
                    // instead computes one aggregated value per resample interval.
                    foreach (var s in HistorianStore.Read(Name, item.ItemName, from, to))
                        col.Add(new ItemValue { Timestamp = s.Timestamp, Value = s.Value });
                }
                result.Add(col);
            }
            return result.ToArray();
        }

        public IdentifiedResult[] ReleaseItems(ItemIdentifier[] ids)
        {
            var r = ids.Select(id => new IdentifiedResult(id, ResultID.S_OK)).ToArray();
            items.RemoveAll(i => ids.Any(id => Equals(id.ServerHandle, i.ServerHandle)));
            return r;
        }

        // Names of the servers the store holds (the list the source screens offer).
        public static string[] GetAvailableServers() => HistorianStore.Servers().ToArray();
    }
}
