// Stand-in for the ERP's automation server: the table catalogue of the selected Mandant
// (DataSetInfos, DataSetInfo with its field, index and nested table descriptions, CreateDataSet).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace WelbeVex
{
    public class AutoDataSetInfosClass : AutoDataSetInfos
    {
        private readonly ApplicationClass app;
        private readonly ErpMandant mandant;
        private readonly List<AutoDataSetInfoClass> infos;

        internal AutoDataSetInfosClass(ApplicationClass app, ErpMandant mandant)
        {
            this.app = app;
            this.mandant = mandant;
            infos = mandant.Tables.Select(t => new AutoDataSetInfoClass(app, this, mandant, t.Def)).ToList();
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => app;
        public AutoDataSetInfo this[object Index] => ErpLookup.Find(infos, Index, i => i.Name, "Die Tabelle");
        public int Count => infos.Count;
        public IEnumerator GetEnumerator() => infos.GetEnumerator();

        public object Values(string Name)
        {
            if (mandant.Values.TryGetValue(Name ?? "", out object v)) return v ?? DBNull.Value;
            throw Erp.Error("Der Wert '" + Name + "' ist nicht vorhanden.");
        }

        object IAutoDataSetInfos.get_Values(string Name) => Values(Name);
    }

    public class AutoDataSetInfoClass : AutoDataSetInfo
    {
        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly ErpMandant mandant;
        internal readonly ErpTableDef Def;

        internal AutoDataSetInfoClass(ApplicationClass app, IAutoBase parent, ErpMandant mandant, ErpTableDef def)
        {
            this.app = app;
            this.parent = parent;
            this.mandant = mandant;
            Def = def;
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public string Name => Def.Name;
        public string OrgName => Def.Name;
        public string Bez => Def.Bez;
        public bool isNested => Def.IsNested;
        public AutoFieldInfos Fields => new AutoFieldInfosClass(app, this, Def.Fields.Select(f => new AutoFieldInfoClass(app, this, f)));
        public AutoIndexInfos Indices => new AutoIndexInfosClass(app, this, Def.Indexes.Select(i => new AutoIndexInfoClass(app, this, i)));
        public AutoNestedDataSetInfos NestedDataSets => new AutoNestedDataSetInfosClass(app, this, Def.Nested.Select(n => new AutoDataSetInfoClass(app, this, mandant, n)));

        public AutoDataSet CreateDataSet()
        {
            if (Def.IsNested) throw Erp.Error("Die Tabelle " + Def.Name + " ist untergeordnet und nur über NestedDataSets erreichbar.");
            ErpTable table = mandant.Tables.First(t => t.Def == Def);
            return new AutoDataSetClass(app, this, mandant, Def, () => table.Records);
        }

        public AutoDataSet CreateDataSetEx() => CreateDataSet();

        /// <summary>
        /// The members from here to the end of the class throw Erp.NotProvided in this stub instead
        /// of doing the ERP server's work. Only CreateDataSet and CreateDataSetEx open a table
        /// here, and both build the same in-memory data set.
        /// </summary>
        public void Restruct() => throw Erp.NotProvided("Restruct");
        public void CheckDateiBeschreibung() => throw Erp.NotProvided("CheckDateiBeschreibung");
        public string SelektionsFelder { get => throw Erp.NotProvided("SelektionsFelder"); set => throw Erp.NotProvided("SelektionsFelder"); }
        public string FreieSortierung { get => throw Erp.NotProvided("FreieSortierung"); set => throw Erp.NotProvided("FreieSortierung"); }
        public string VorgabeFelder { get => throw Erp.NotProvided("VorgabeFelder"); set => throw Erp.NotProvided("VorgabeFelder"); }
        public string VorgabeSortierungen { get => throw Erp.NotProvided("VorgabeSortierungen"); set => throw Erp.NotProvided("VorgabeSortierungen"); }
        public string VolltextFelder { get => throw Erp.NotProvided("VolltextFelder"); set => throw Erp.NotProvided("VolltextFelder"); }
        public string TabellenBeschreibung { get => throw Erp.NotProvided("TabellenBeschreibung"); set => throw Erp.NotProvided("TabellenBeschreibung"); }
        public string AenderungsInfoFelder { get => throw Erp.NotProvided("AenderungsInfoFelder"); set => throw Erp.NotProvided("AenderungsInfoFelder"); }
        public int SetupTable() => throw Erp.NotProvided("SetupTable");
        public void OptimizeChangeInfo(DateTime Start, DateTime End, string Area) => throw Erp.NotProvided("OptimizeChangeInfo");
    }

    public class AutoFieldInfoClass : AutoFieldInfo, AutoFieldInfo2
    {
        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly ErpFieldDef def;

        internal AutoFieldInfoClass(ApplicationClass app, IAutoBase parent, ErpFieldDef def)
        {
            this.app = app;
            this.parent = parent;
            this.def = def;
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public string Name => def.Name;
        public string Info => def.Info;
        public string FieldType => def.FieldType;
        public bool IsCalcField => def.IsCalcField;
        public int Size => def.Size;
        public string ValidChars => def.ValidChars;
        public bool CanAccess => def.CanAccess;
        /// <summary>
        /// These three flags throw Erp.NotProvided in this stub instead of returning the field's
        /// setting as the ERP's server does.
        /// </summary>
        public bool IsImport => throw Erp.NotProvided("IsImport");
        public bool IsExport => throw Erp.NotProvided("IsExport");
        public bool IsGrid => throw Erp.NotProvided("IsGrid");
    }

    public class AutoIndexInfoClass : AutoIndexInfo
    {
        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly ErpIndexDef def;

        internal AutoIndexInfoClass(ApplicationClass app, IAutoBase parent, ErpIndexDef def)
        {
            this.app = app;
            this.parent = parent;
            this.def = def;
        }

        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public string Name => def.Name;
        public string Info => def.Info;
        public IAutoIndexFieldInfos IndexFields => new AutoIndexFieldInfosClass(app, this, def.Fields.Select(f => new AutoFieldInfoClass(app, this, f)));
    }

    // The info collections: their owner and their items, in order.
    public abstract class InfoList<T>
    {
        private readonly ApplicationClass app;
        private readonly IAutoBase parent;
        private readonly List<T> items;
        internal InfoList(ApplicationClass app, IAutoBase parent, IEnumerable<T> items) { this.app = app; this.parent = parent; this.items = items.ToList(); }
        public IAutoApplication Application => app;
        public IAutoBase Parent => parent;
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class AutoFieldInfosClass : InfoList<AutoFieldInfoClass>, AutoFieldInfos
    {
        internal AutoFieldInfosClass(ApplicationClass app, IAutoBase parent, IEnumerable<AutoFieldInfoClass> items) : base(app, parent, items) { }
    }

    public class AutoIndexInfosClass : InfoList<AutoIndexInfoClass>, AutoIndexInfos
    {
        internal AutoIndexInfosClass(ApplicationClass app, IAutoBase parent, IEnumerable<AutoIndexInfoClass> items) : base(app, parent, items) { }
    }

    public class AutoIndexFieldInfosClass : InfoList<AutoFieldInfoClass>, IAutoIndexFieldInfos
    {
        internal AutoIndexFieldInfosClass(ApplicationClass app, IAutoBase parent, IEnumerable<AutoFieldInfoClass> items) : base(app, parent, items) { }
    }

    public class AutoNestedDataSetInfosClass : InfoList<AutoDataSetInfoClass>, AutoNestedDataSetInfos
    {
        internal AutoNestedDataSetInfosClass(ApplicationClass app, IAutoBase parent, IEnumerable<AutoDataSetInfoClass> items) : base(app, parent, items) { }
    }

    // Default-member lookup of the collections: by name ignoring case, or by 0-based position.
    internal static class ErpLookup
    {
        public static T Find<T>(IList<T> items, object index, Func<T, string> name, string what, string where = "") where T : class
        {
            if (index is string s)
            {
                T hit = items.FirstOrDefault(i => string.Equals(name(i), s.Trim(), StringComparison.OrdinalIgnoreCase));
                return hit ?? throw Erp.Error(what + " '" + s + "' ist" + where + " nicht vorhanden.");
            }
            if (index is IConvertible && !(index is DBNull) && !(index is bool))
            {
                int n = Convert.ToInt32(index, CultureInfo.InvariantCulture);
                if (n >= 0 && n < items.Count) return items[n];
            }
            throw Erp.Error(what + " mit der Nummer " + index + " ist" + where + " nicht vorhanden.");
        }
    }
}
