// Stand-in for the ERP's automation server: an open table (data set) with its cursor, index
// order, key search, ranges, editing, nested tables and bulk field-list reads; its fields,
// indices and the edit objects of fields (strings, image).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace WelbeVex
{
    public class AutoDataSetClass : AutoDataSet
    {
        private enum Mode { Browse, Edit, Insert, SetKey, RangeStart, RangeEnd }

        private sealed class KeyBuffer
        {
            public readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            public int KeyFieldCount;
        }

        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly ErpMandant mandant;
        internal readonly ErpTableDef Def;
        private readonly Func<List<ErpRecord>> source;
        private readonly AutoDataSetClass master;

        private ErpIndexDef index;
        private Mode mode;
        private Dictionary<string, object> edit;
        private KeyBuffer key = new KeyBuffer(), rangeStart, rangeEnd, appliedStart, appliedEnd;
        private List<ErpRecord> view = new List<ErpRecord>();
        private List<ErpRecord> viewSource;
        private int viewVersion = -1;
        private bool viewDirty = true;
        private int pos;
        private bool eof = true, bof = true;
        private List<ErpRecord> txList;
        private List<KeyValuePair<ErpRecord, Dictionary<string, object>>> txRows;
        private readonly Dictionary<int, List<KeyValuePair<ErpFieldDef, string>>> fieldLists = new Dictionary<int, List<KeyValuePair<ErpFieldDef, string>>>();
        private int lastFieldList;
        private AutoFieldsClass fields;
        private AutoIndicesClass indices;
        private AutoNestedDataSetsClass nested;

        internal AutoDataSetClass(ApplicationClass app, IAutoBase parent, ErpMandant mandant, ErpTableDef def, Func<List<ErpRecord>> source, AutoDataSetClass master = null)
        {
            this.app = app;
            this.parent = parent;
            this.mandant = mandant;
            Def = def;
            this.source = source;
            this.master = master;
            index = def.Indexes.FirstOrDefault();
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public string Name => Def.Name;
        public string OrgName => Def.Name;
        public string Info => Def.Bez;
        public AutoFields Fields => fields ?? (fields = new AutoFieldsClass(app, this));
        public AutoIndices Indices => indices ?? (indices = new AutoIndicesClass(app, this));
        public AutoNestedDataSets NestedDataSets => nested ?? (nested = new AutoNestedDataSetsClass(app, this));
        public bool AutoSetSatzDatum { get; set; }

        public bool Eof { get { Sync(); return eof; } }
        public bool Bof { get { Sync(); return bof; } }
        public int RecordCount { get { Sync(); return view.Count; } }
        public bool IsEmpty => RecordCount == 0;
        public bool IsRanged() => appliedStart != null;

        // ---- cursor ----

        public void First()
        {
            EndPending();
            Sync();
            pos = 0;
            bof = true;
            eof = view.Count == 0;
        }

        public void Last()
        {
            EndPending();
            Sync();
            pos = Math.Max(0, view.Count - 1);
            eof = true;
            bof = view.Count == 0;
        }

        public void Next()
        {
            EndPending();
            Sync();
            if (pos < view.Count - 1) { pos++; bof = false; eof = false; }
            else eof = true;
        }

        public void Prior()
        {
            EndPending();
            Sync();
            if (pos > 0 && view.Count > 0) { pos--; eof = false; bof = false; }
            else bof = true;
        }

        // Rebuilds the visible rows (source rows in range, in index order) after changes of the
        // data, the index, the range or, for nested tables, the master's current row.
        private void Sync()
        {
            List<ErpRecord> src = source();
            if (!viewDirty && src == viewSource && mandant.Version == viewVersion) return;
            bool sourceChanged = src != viewSource;
            ErpRecord keep = sourceChanged ? null : CurrentRow;
            IEnumerable<ErpRecord> rows = (src ?? new List<ErpRecord>()).Where(InRange);
            if (index != null) rows = rows.OrderBy(r => r, Comparer<ErpRecord>.Create(CompareRows));
            view = rows.ToList();
            viewSource = src;
            viewVersion = mandant.Version;
            viewDirty = false;
            int found = keep == null ? -1 : view.IndexOf(keep);
            if (sourceChanged) { pos = 0; bof = true; eof = view.Count == 0; }
            else if (found >= 0) pos = found;
            else { pos = Math.Max(0, Math.Min(pos, view.Count - 1)); if (view.Count == 0) eof = bof = true; }
        }

        private ErpRecord CurrentRow => pos >= 0 && pos < view.Count ? view[pos] : null;

        internal ErpRecord Current
        {
            get
            {
                Sync();
                return CurrentRow;
            }
        }

        // ---- index, key search and ranges ----

        internal void SelectIndex(ErpIndexDef def)
        {
            EndPending();
            ErpRecord keep = Current;
            index = def;
            appliedStart = appliedEnd = null;
            viewDirty = true;
            Sync();
            int found = keep == null ? -1 : view.IndexOf(keep);
            if (found >= 0) pos = found;
        }

        private ErpIndexDef ActiveIndex => index ?? throw Erp.Error("Die Tabelle " + Def.Name + " hat keinen Index.");
        private void RequireIndex() => _ = ActiveIndex;

        private int CompareRows(ErpRecord a, ErpRecord b)
        {
            foreach (ErpFieldDef f in index.Fields)
            {
                int c = ErpTypes.Compare(a.Get(f.Name), b.Get(f.Name));
                if (c != 0) return c;
            }
            return 0;
        }

        // Number of leading index fields a key buffer compares: KeyFieldCount if set, otherwise
        // the leading index fields that were assigned.
        private int KeyFields(KeyBuffer b)
        {
            ErpIndexDef ix = ActiveIndex;
            if (b.KeyFieldCount > 0) return Math.Min(b.KeyFieldCount, ix.Fields.Count);
            int n = 0;
            while (n < ix.Fields.Count && b.Values.ContainsKey(ix.Fields[n].Name)) n++;
            return n;
        }

        private int CompareKey(ErpRecord r, KeyBuffer b, int n)
        {
            for (int i = 0; i < n; i++)
            {
                string f = index.Fields[i].Name;
                int c = ErpTypes.Compare(r.Get(f), b.Values.TryGetValue(f, out object v) ? v : null);
                if (c != 0) return c;
            }
            return 0;
        }

        private bool InRange(ErpRecord r)
        {
            if (appliedStart == null || index == null) return true;
            int ns = KeyFields(appliedStart), ne = KeyFields(appliedEnd);
            return (ns == 0 || CompareKey(r, appliedStart, ns) >= 0) && (ne == 0 || CompareKey(r, appliedEnd, ne) <= 0);
        }

        public void SetKey()
        {
            EndPending();
            RequireIndex();
            key = new KeyBuffer();
            mode = Mode.SetKey;
        }

        public void EditKey()
        {
            EndPending();
            RequireIndex();
            mode = Mode.SetKey;
        }

        public bool GotoKey()
        {
            mode = Mode.Browse;
            int n = KeyFields(key);
            Sync();
            if (n == 0) return false;
            for (int i = 0; i < view.Count; i++)
            {
                if (CompareKey(view[i], key, n) == 0)
                {
                    pos = i;
                    eof = bof = false;
                    return true;
                }
            }
            return false;
        }

        public void SetRangeStart()
        {
            EndPending();
            RequireIndex();
            rangeStart = new KeyBuffer();
            mode = Mode.RangeStart;
        }

        public void SetRangeEnd()
        {
            EndPending();
            RequireIndex();
            rangeEnd = new KeyBuffer();
            mode = Mode.RangeEnd;
        }

        public void ApplyRange()
        {
            mode = Mode.Browse;
            RequireIndex();
            appliedStart = rangeStart ?? new KeyBuffer();
            appliedEnd = rangeEnd ?? new KeyBuffer();
            viewDirty = true;
            First();
        }

        public void CancelRange()
        {
            EndPending();
            appliedStart = appliedEnd = null;
            viewDirty = true;
            Sync();
        }

        private KeyBuffer ActiveKeyBuffer => mode == Mode.RangeStart ? rangeStart : mode == Mode.RangeEnd ? rangeEnd : key;

        public int KeyFieldCount
        {
            get { KeyBuffer b = ActiveKeyBuffer; return b.KeyFieldCount > 0 ? b.KeyFieldCount : KeyFields(b); }
            set { ActiveKeyBuffer.KeyFieldCount = value; }
        }

        // ---- field values ----

        internal object GetValue(ErpFieldDef f)
        {
            switch (mode)
            {
                case Mode.SetKey: return key.Values.TryGetValue(f.Name, out object k) ? k : null;
                case Mode.RangeStart: return rangeStart.Values.TryGetValue(f.Name, out object s) ? s : null;
                case Mode.RangeEnd: return rangeEnd.Values.TryGetValue(f.Name, out object e) ? e : null;
                case Mode.Edit:
                case Mode.Insert: return edit.TryGetValue(f.Name, out object v) ? v : null;
                default: return Current?.Get(f.Name);
            }
        }

        internal void SetValue(ErpFieldDef f, object value, bool coerce = true)
        {
            object v = coerce ? ErpTypes.Coerce(value, f.FieldType) : value;
            switch (mode)
            {
                case Mode.SetKey: key.Values[f.Name] = v; break;
                case Mode.RangeStart: rangeStart.Values[f.Name] = v; break;
                case Mode.RangeEnd: rangeEnd.Values[f.Name] = v; break;
                case Mode.Edit:
                case Mode.Insert: edit[f.Name] = v; break;
                default: throw Erp.Error("Die Tabelle " + Def.Name + " ist nicht im Bearbeitungsmodus (Edit oder Append fehlt).");
            }
        }

        // ---- editing ----

        // Like the ERP, moving or starting another operation first posts a pending edit.
        private void EndPending()
        {
            if (mode == Mode.Edit || mode == Mode.Insert) Post();
            mode = Mode.Browse;
        }

        public void Edit()
        {
            if (mode == Mode.Edit) return;
            EndPending();
            ErpRecord r = Current ?? throw Erp.Error("Die Tabelle " + Def.Name + " enthält keinen Datensatz zum Bearbeiten.");
            edit = new Dictionary<string, object>(r.Values, StringComparer.OrdinalIgnoreCase);
            mode = Mode.Edit;
        }

        public void Append()
        {
            EndPending();
            edit = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            mode = Mode.Insert;
        }

        public void Insert() => Append();

        public void Post()
        {
            if (mode == Mode.Edit)
            {
                ErpRecord r = Current;
                mode = Mode.Browse;
                foreach (KeyValuePair<string, object> kv in edit) r.Values[kv.Key] = kv.Value;
                edit = null;
                mandant.Version++;
                Sync();
            }
            else if (mode == Mode.Insert)
            {
                mode = Mode.Browse;
                var r = new ErpRecord();
                foreach (KeyValuePair<string, object> kv in edit) r.Values[kv.Key] = kv.Value;
                edit = null;
                Rows(true).Add(r);
                mandant.Version++;
                Sync();
                int found = view.IndexOf(r);
                if (found >= 0) { pos = found; eof = bof = false; }
            }
            else mode = Mode.Browse;
        }

        public void Cancel()
        {
            mode = Mode.Browse;
            edit = null;
        }

        public void Delete()
        {
            EndPending();
            ErpRecord r = Current ?? throw Erp.Error("Die Tabelle " + Def.Name + " enthält keinen Datensatz zum Löschen.");
            Rows(false).Remove(r);
            mandant.Version++;
            Sync();
        }

        public void PostNestedDataSet()
        {
            if (mode == Mode.Edit || mode == Mode.Insert) Post();
        }

        // The row list of this table; a nested table's list is created on the master's current row.
        private List<ErpRecord> Rows(bool create)
        {
            List<ErpRecord> rows = source();
            if (rows != null || !create) return rows ?? new List<ErpRecord>();
            ErpRecord m = master?.Current ?? throw Erp.Error("Die übergeordnete Tabelle von " + Def.Name + " steht auf keinem Datensatz.");
            rows = new List<ErpRecord>();
            m.Nested[Def.Name] = rows;
            return rows;
        }

        internal AutoDataSetClass OpenNested(ErpTableDef def) =>
            new AutoDataSetClass(app, this, mandant, def, () => Current != null && Current.Nested.TryGetValue(def.Name, out List<ErpRecord> l) ? l : null, this);

        // Transactions cover the rows of this table.
        public bool TryStartTransaction()
        {
            if (txList != null) return false;
            txList = Rows(false);
            txRows = txList.Select(r => new KeyValuePair<ErpRecord, Dictionary<string, object>>(r, new Dictionary<string, object>(r.Values, StringComparer.OrdinalIgnoreCase))).ToList();
            return true;
        }

        public void Commit()
        {
            if (txList == null) throw Erp.Error("Es ist keine Transaktion aktiv.");
            txList = null;
            txRows = null;
        }

        public void Rollback()
        {
            if (txList == null) throw Erp.Error("Es ist keine Transaktion aktiv.");
            Cancel();
            txList.Clear();
            foreach (KeyValuePair<ErpRecord, Dictionary<string, object>> kv in txRows)
            {
                kv.Key.Values.Clear();
                foreach (KeyValuePair<string, object> v in kv.Value) kv.Key.Values[v.Key] = v.Value;
                txList.Add(kv.Key);
            }
            txList = null;
            txRows = null;
            mandant.Version++;
        }

        // ---- field lists: "Name[:Type],Name[:Type],..." read in one call ----

        public int AcquireFieldList(string Fields)
        {
            var specs = new List<KeyValuePair<ErpFieldDef, string>>();
            foreach (string part in (Fields ?? "").Split(','))
            {
                string p = part.Trim();
                if (p.Length == 0) continue;
                int colon = p.IndexOf(':');
                ErpFieldDef f = Def.Field(colon < 0 ? p : p.Substring(0, colon).Trim());
                if (f == null) return -1;
                specs.Add(new KeyValuePair<ErpFieldDef, string>(f, colon < 0 ? f.FieldType : p.Substring(colon + 1).Trim()));
            }
            if (specs.Count == 0) return -1;
            fieldLists[++lastFieldList] = specs;
            return lastFieldList;
        }

        public void ReleaseFieldList(int Handle)
        {
            if (!fieldLists.Remove(Handle)) throw Erp.Error("Die Feldliste " + Handle + " ist nicht vorhanden.");
        }

        private object[] ReadRow(int handle)
        {
            if (!fieldLists.TryGetValue(handle, out List<KeyValuePair<ErpFieldDef, string>> specs))
                throw Erp.Error("Die Feldliste " + handle + " ist nicht vorhanden.");
            return specs.Select(s => ErpTypes.As(GetValue(s.Key), s.Value, s.Key.FieldType)).ToArray();
        }

        // One field gives its value, several give an array of values.
        public object ReadFieldListValues(int Handle)
        {
            object[] row = ReadRow(Handle);
            return row.Length == 1 ? row[0] : row;
        }

        // Reads up to RequestCount rows from the current one on, one array of values per row,
        // and moves the cursor behind them.
        public object ReadFieldListValuesChunk(int Handle, short RequestCount, out int ItemCount)
        {
            EndPending();
            Sync();
            var rows = new List<object>();
            while (rows.Count < RequestCount && !eof && view.Count > 0)
            {
                rows.Add(ReadRow(Handle));
                Next();
            }
            ItemCount = rows.Count;
            return rows.ToArray();
        }

        public void SetSatzDatum(DateTime ErstDat, string ErstBzr, DateTime AendDat, string AendBzr) => throw Erp.NotProvided("SetSatzDatum");
        public void SetupLtzAendDat(DateTime LtzAend) => throw Erp.NotProvided("SetupLtzAendDat");
        public void ClearFields() => throw Erp.NotProvided("ClearFields");
        public string Bookmark { get => throw Erp.NotProvided("Bookmark"); set => throw Erp.NotProvided("Bookmark"); }
        public void GotoNearest() => throw Erp.NotProvided("GotoNearest");
        public void DeleteTable() => throw Erp.NotProvided("DeleteTable");
        public string GetInfoString() => throw Erp.NotProvided("GetInfoString");
        public void EditRangeEnd() => throw Erp.NotProvided("EditRangeEnd");
        public void EditRangeStart() => throw Erp.NotProvided("EditRangeStart");
        public void StartTransaction() => throw Erp.NotProvided("StartTransaction");
        public void TransactionCorrupted() => throw Erp.NotProvided("TransactionCorrupted");
        public void DeleteAll() => throw Erp.NotProvided("DeleteAll");
        public bool CheckDelete(bool aMeld, bool aIgnoreWarnings) => throw Erp.NotProvided("CheckDelete");
        public void UnLockTableAll() => throw Erp.NotProvided("UnLockTableAll");
        public string Filter { get => throw Erp.NotProvided("Filter"); set => throw Erp.NotProvided("Filter"); }
        public bool Filtered { get => throw Erp.NotProvided("Filtered"); set => throw Erp.NotProvided("Filtered"); }
        public bool MoveFromToHistory() => throw Erp.NotProvided("MoveFromToHistory");
        public string DbFindNextNum() => throw Erp.NotProvided("DbFindNextNum");
        public string IDString() => throw Erp.NotProvided("IDString");
        public string SetupNr(string VgbNr) => throw Erp.NotProvided("SetupNr");
        public void StartSnapShotTransaction() => throw Erp.NotProvided("StartSnapShotTransaction");
        public void CachedOptimumReadOn() => throw Erp.NotProvided("CachedOptimumReadOn");
        public void EndSnapShotTransaction() => throw Erp.NotProvided("EndSnapShotTransaction");
        public void CachedOptimumReadOff() => throw Erp.NotProvided("CachedOptimumReadOff");
        public void CachedNext() => throw Erp.NotProvided("CachedNext");
        public void WildcardRange(string Search) => throw Erp.NotProvided("WildcardRange");
        public bool SetupStatusPts() => throw Erp.NotProvided("SetupStatusPts");
        public bool CopyFromToHistory() => throw Erp.NotProvided("CopyFromToHistory");
        public void WriteFieldListValues(int Handle, object Values) => throw Erp.NotProvided("WriteFieldListValues");
        public bool FindKey(string IndexName, object KeyValues) => throw Erp.NotProvided("FindKey");
        public bool SetRange(string IndexName, object StartValues, object EndValues) => throw Erp.NotProvided("SetRange");
    }

    public class AutoFieldClass : AutoField
    {
        private readonly ApplicationClass app;
        private readonly AutoDataSetClass ds;
        internal readonly ErpFieldDef Def;

        internal AutoFieldClass(ApplicationClass app, AutoDataSetClass ds, ErpFieldDef def)
        {
            this.app = app;
            this.ds = ds;
            Def = def;
        }

        private object Raw => ds.GetValue(Def);
        private ErpTypes.Kind Kind => ErpTypes.KindOf(Def.FieldType);

        public IAutoApplication Application => app;
        public IAutoBase Parent => ds;
        public string Name => Def.Name;
        public string Info => Def.Info;
        public string FieldType => Def.FieldType;
        public bool IsCalcField => Def.IsCalcField;
        public bool CanAccess => Def.CanAccess;
        public AutoFieldInfo FieldInfo => new AutoFieldInfoClass(app, this, Def);
        public bool IsNull => Raw == null;
        public void Clear() => ds.SetValue(Def, null);

        public object Value { get => Raw ?? DBNull.Value; set => ds.SetValue(Def, value); }
        public object AsVariant { get => Value; set => Value = value; }
        public string AsString { get => ErpTypes.ToText(Raw, Def.FieldType); set => ds.SetValue(Def, value); }
        public string Text { get => AsString; set => AsString = value; }
        public string AsDataString { get => AsString; set => AsString = value; }
        public int AsInteger { get => (int)ErpTypes.As(Raw, "Integer", Def.FieldType); set => ds.SetValue(Def, value); }
        public double AsFloat { get => (double)ErpTypes.As(Raw, "Float", Def.FieldType); set => ds.SetValue(Def, value); }
        public decimal AsCurrency { get => (decimal)(double)ErpTypes.As(Raw, "Float", Def.FieldType); set => ds.SetValue(Def, value); }
        public bool AsBoolean { get => (bool)ErpTypes.As(Raw, "Boolean", Def.FieldType); set => ds.SetValue(Def, value); }
        // A Null date reads as the ERP's empty date 30.12.1899.
        public DateTime AsDateTime { get => Raw == null ? DateTime.FromOADate(0) : Convert.ToDateTime(Raw); set => ds.SetValue(Def, value); }

        internal void SetRaw(object value) => ds.SetValue(Def, value, false);

        public object GetEditObject(EditTyp aTyp)
        {
            switch (aTyp)
            {
                case EditTyp.etStrings: return new AutoStringsClass(app, this);
                case EditTyp.etImage:
                    if (Kind != ErpTypes.Kind.Bytes) throw Erp.Error("Das Feld " + Def.Name + " ist kein Bildfeld.");
                    return new AutoImageClass(app, this);
                default: throw Erp.Error("Das Bearbeitungsobjekt " + (int)aTyp + " ist für das Feld " + Def.Name + " nicht verfügbar.");
            }
        }

        /// <summary>
        /// These file and stream members of a field throw Erp.NotProvided in this stub instead of
        /// loading or returning data as the ERP's server does. Here only the edit objects from
        /// GetEditObject can read or write a picture file.
        /// </summary>
        public void LoadImage(string FileName) => throw Erp.NotProvided("LoadImage");
        public void LoadMemo(string FileName) => throw Erp.NotProvided("LoadMemo");
        public object get_AsDataStream(out string FileName, out string FileExtension) => throw Erp.NotProvided("AsDataStream");
        public void GetAsDataStream(out string FileName, out string FileExtension, out object OutputStream) => throw Erp.NotProvided("GetAsDataStream");
        public void GetAsDataStreamEx(out string FileName, out string FileExtension, out object OutputStream, bool AllowReferenceOutput) => throw Erp.NotProvided("GetAsDataStreamEx");
    }

    public class AutoFieldsClass : AutoFields
    {
        private readonly ApplicationClass app;
        private readonly AutoDataSetClass ds;
        private readonly List<AutoFieldClass> items;

        internal AutoFieldsClass(ApplicationClass app, AutoDataSetClass ds)
        {
            this.app = app;
            this.ds = ds;
            items = ds.Def.Fields.Select(f => new AutoFieldClass(app, ds, f)).ToList();
        }

        internal AutoFieldClass Of(ErpFieldDef def) => items.First(f => f.Def == def);
        public IAutoApplication Application => app;
        public IAutoBase Parent => ds;
        public AutoField this[object Index] => ErpLookup.Find(items, Index, f => f.Name, "Das Feld", " in der Tabelle " + ds.Def.Name);
        public int Count => items.Count;
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class AutoIndicesClass : AutoIndices
    {
        private readonly ApplicationClass app;
        private readonly AutoDataSetClass ds;
        private readonly List<AutoIndexClass> items;

        internal AutoIndicesClass(ApplicationClass app, AutoDataSetClass ds)
        {
            this.app = app;
            this.ds = ds;
            items = ds.Def.Indexes.Select(i => new AutoIndexClass(app, ds, i)).ToList();
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => ds;
        public AutoIndex this[object Index] => ErpLookup.Find(items, Index, i => i.Name, "Der Index", " in der Tabelle " + ds.Def.Name);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class AutoIndexClass : AutoIndex
    {
        private readonly ApplicationClass app;
        private readonly AutoDataSetClass ds;
        private readonly ErpIndexDef def;

        internal AutoIndexClass(ApplicationClass app, AutoDataSetClass ds, ErpIndexDef def)
        {
            this.app = app;
            this.ds = ds;
            this.def = def;
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => ds;
        public string Name => def.Name;
        public void Select() => ds.SelectIndex(def);
        public AutoIndexFields IndexFields => new AutoIndexFieldsClass(app, this, def.Fields.Select(f => ((AutoFieldsClass)ds.Fields).Of(f)));
    }

    public class AutoIndexFieldsClass : AutoIndexFields
    {
        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly List<AutoFieldClass> items;

        internal AutoIndexFieldsClass(ApplicationClass app, IAutoBase parent, IEnumerable<AutoFieldClass> items)
        {
            this.app = app;
            this.parent = parent;
            this.items = items.ToList();
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public AutoField this[object Index] => ErpLookup.Find(items, Index, f => f.Name, "Das Indexfeld");
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class AutoNestedDataSetsClass : AutoNestedDataSets
    {
        private readonly ApplicationClass app;
        private readonly AutoDataSetClass ds;
        private readonly List<AutoDataSetClass> items;

        internal AutoNestedDataSetsClass(ApplicationClass app, AutoDataSetClass ds)
        {
            this.app = app;
            this.ds = ds;
            items = ds.Def.Nested.Select(ds.OpenNested).ToList();
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => ds;
        public AutoDataSet this[object Index] => ErpLookup.Find(items, Index, n => n.Name, "Die untergeordnete Tabelle", " in der Tabelle " + ds.Def.Name);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    // Edit object of a text field (GetEditObject(etStrings)).
    public class AutoStringsClass : IAutoStrings
    {
        private readonly ApplicationClass app;
        private readonly AutoFieldClass field;

        internal AutoStringsClass(ApplicationClass app, AutoFieldClass field) { this.app = app; this.field = field; }

        public IAutoApplication Application => app;
        public IAutoBase Parent => field;
        public string Text { get => field.AsString; set => field.AsString = value; }
    }

    // Edit object of an image field (GetEditObject(etImage)): the field holds the picture's bytes,
    // or the path of a linked picture.
    public class AutoImageClass : AutoImage
    {
        private readonly ApplicationClass app;
        private readonly AutoFieldClass field;
        private object pending;
        private bool changed;

        internal AutoImageClass(ApplicationClass app, AutoFieldClass field)
        {
            this.app = app;
            this.field = field;
            pending = field.IsNull ? null : field.Value;
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => field;

        public string LinkFileName
        {
            get => pending as string ?? "";
            set { pending = value; changed = true; }
        }

        public void Clear() { pending = null; changed = true; }
        public void LoadFromFile(string FileName) { pending = File.ReadAllBytes(FileName); changed = true; }

        public void Save()
        {
            if (changed) field.SetRaw(pending);
            changed = false;
        }

        public void SaveToFile(string FileName)
        {
            if (pending is byte[] bytes) File.WriteAllBytes(FileName, bytes);
            else if (pending is string link) File.Copy(link, FileName, true);
            else throw Erp.Error("Das Feld " + field.Name + " enthält kein Bild.");
        }

        /// <summary>
        /// SaveToStream throws Erp.NotProvided in this stub, where the ERP's server writes the
        /// picture to the given stream. Only SaveToFile writes the picture out here.
        /// </summary>
        public void SaveToStream(object Stream) => throw Erp.NotProvided("SaveToStream");
    }
}
