// Stand-in for the HWP control's parameter sets, parameter arrays, actions and control codes: plain objects behind
// HWPCONTROLLib's interfaces. Part of stubs/HwpCtrl, the in-memory stand-in of the HWP document control.
using System;
using System.Collections.Generic;
using HWPCONTROLLib;

namespace HwpCtrl
{
    /// <summary>A named bag of items; CreateItemSet/CreateItemArray keep the nested object under the item.</summary>
    public sealed class HwpSet : HwpParameterSet, DHwpParameterSet
    {
        public readonly string SetID;
        internal readonly Dictionary<string, object> Items = new Dictionary<string, object>();
        public HwpSet(string setID) { SetID = setID; }
        public object Item(string itemid) { object v; return Items.TryGetValue(itemid, out v) ? v : null; }
        public void SetItem(string itemid, object value) { Items[itemid] = value; }
        public bool ItemExist(string itemid) { return Items.ContainsKey(itemid); }
        public void RemoveItem(string itemid) { Items.Remove(itemid); }
        public void RemoveAll(string setid) { Items.Clear(); }
        public object CreateItemSet(string itemid, string setid) { var s = new HwpSet(setid); Items[itemid] = s; return s; }
        public object CreateItemArray(string itemid, int Count) { var a = new HwpArray(Count); Items[itemid] = a; return a; }
        public object Clone() { var s = new HwpSet(SetID); s.Merge(this); return s; }
        public void Merge(object srcset) { foreach (var kv in ((HwpSet)srcset).Items) Items[kv.Key] = kv.Value; }
        /// <summary>Keeps the items that srcset holds with the same value.</summary>
        public void GetIntersection(object srcset) { foreach (var k in new List<string>(Items.Keys)) if (!Equals(Item(k), ((HwpSet)srcset).Item(k))) Items.Remove(k); }
        public bool IsEquivalent(object srcset) { var o = (HwpSet)srcset; return o.Items.Count == Items.Count && new List<string>(Items.Keys).TrueForAll(k => Equals(Item(k), o.Item(k))); }
    }

    public sealed class HwpArray : HwpParameterArray, DHwpParameterArray
    {
        readonly object[] values;
        public HwpArray(int count) { values = new object[count]; }
        public object Item(int index) { return values[index]; }
        public void SetItem(int index, object value) { values[index] = value; }
        public object Clone() { var a = new HwpArray(values.Length); values.CopyTo(a.values, 0); return a; }
        public void Copy(object srcarray) { ((HwpArray)srcarray).values.CopyTo(values, 0); }
    }

    /// <summary>An action of CreateAction: its set, GetDefault and Execute go to the control.</summary>
    public sealed class HwpActionObj : HwpAction
    {
        readonly HwpDocCtrl ctrl;
        readonly string id;
        internal HwpActionObj(HwpDocCtrl ctrl, string id) { this.ctrl = ctrl; this.id = id; }
        public object CreateSet() { return new HwpSet(id); }
        public int GetDefault(object param) { return ctrl.Call(() => ctrl.GetDefault(id, (HwpSet)param)); }
        public int Execute(object param) { return ctrl.Call(() => ctrl.Execute(id, (HwpSet)param)); }
        public int PopupDialog(object param) { return 0; }
        public void Run() { ctrl.Call(() => ctrl.Execute(id, new HwpSet(id))); }
    }

    /// <summary>A control in the text (a table): its id, its neighbours in the body and where it stands.</summary>
    public sealed class HwpCtrlCodeObj : HwpCtrlCode, DHwpCtrlCode
    {
        readonly HwpDocCtrl ctrl;
        internal readonly HwpDocCtrl.Table Table;
        internal HwpCtrlCodeObj(HwpDocCtrl ctrl, HwpDocCtrl.Table table) { this.ctrl = ctrl; Table = table; }
        public string CtrlID { get { return "tbl"; } }
        public int CtrlCh { get { return 11; } }
        public string UserDesc { get { return "표"; } }
        public object Properties { get { return Table.Props; } set { Table.Props = (HwpSet)value; } }
        public object Next { get { return ctrl.Call(() => ctrl.NeighbourCtrl(Table, 1)); } }
        public object Prev { get { return ctrl.Call(() => ctrl.NeighbourCtrl(Table, -1)); } }
        public object GetAnchorPos(int type) { return ctrl.Call(() => ctrl.AnchorPos(Table)); }
    }
}
