// Stand-in for the ERP's automation server (the COM server behind WelbeVex.Application): the data
// it serves is read from the XML file named by the environment variable MINODOR_ERP_DATA.
//
// Format (element and attribute names are case-sensitive, values of names are matched ignoring case):
//   <Erp Version="..." VersionEx="...">                       GetVersion / GetVersionEx
//     <Kundendaten Kundennummer="..." Firmenname="..." Postleitzahl="..."/>   GetKundendaten
//     <Company Name="...">                                    Init's first argument (ConnectionName)
//       <User Name="..." Password="..."/>                     Init's user and password
//       <Mandant Nr="..." Name="...">                         SelectMand(Nr); MandList (fields MandNr, Name)
//         <Value Name="..." FieldType="...">text</Value>      DataSetInfos.Values(Name)
//         <AppVar Name="...">number</AppVar>                  GetSpecialObject(soAppObject).GetAppVar, Name = AppVariablen member
//         <Table Name="..." Bez="...">                        DataSetInfos(Name)
//           <Field Name="..." FieldType="..." Size="..." Info="..."
//                  IsCalcField="0|1" CanAccess="0|1" ValidChars="..."/>
//           <Field Name="..." FieldType="DataSet"/>            a nested table as the ERP lists it among the fields
//           <Index Name="..." Info="..." Fields="Field1;Field2"/>     the first index is the default order
//           <Table Name="...">...</Table>                     nested table: fields and indexes only
//           <Record Field1="value" ...>                       one row; a missing attribute is Null
//             <Nested Table="...">  <Record .../>  </Nested>  rows of a nested table belonging to this row
//           </Record>
//         </Table>
//       </Mandant>
//     </Company>
//   </Erp>
// Values are written invariantly: numbers with '.', dates as yyyy-MM-dd or yyyy-MM-ddTHH:mm:ss,
// booleans as 1/0 or true/false, Blob/Graphic/Bytes as base64.
// Init("GetKundendaten", "", "", "") opens a session without a company that only serves
// GetKundendaten, GetVersion and GetVersionEx. The ConnectionKey is not checked.
// Changes made through Edit/Append/Post/Delete are kept in memory for the rest of the process.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace WelbeVex
{
    internal sealed class ErpData
    {
        public string Version = "", VersionEx = "";
        public XElement Kundendaten;
        public readonly List<ErpCompany> Companies = new List<ErpCompany>();

        private static ErpData loaded;
        private static string loadedPath;
        private static readonly object loadLock = new object();

        // One data file per process, so every Application object sees the same (changed) data.
        public static ErpData Load()
        {
            string path = Environment.GetEnvironmentVariable("MINODOR_ERP_DATA");
            if (string.IsNullOrEmpty(path))
                throw Erp.Error("Die Umgebungsvariable MINODOR_ERP_DATA (Datendatei der Warenwirtschaft) ist nicht gesetzt.");
            lock (loadLock)
            {
                if (loaded != null && loadedPath == path) return loaded;
                if (!File.Exists(path)) throw Erp.Error("Die Datendatei der Warenwirtschaft wurde nicht gefunden: " + path);
                XElement root = XDocument.Load(path).Root;
                var data = new ErpData { Version = Attr(root, "Version"), VersionEx = Attr(root, "VersionEx"), Kundendaten = root.Element("Kundendaten") };
                foreach (XElement c in root.Elements("Company"))
                {
                    var company = new ErpCompany { Name = Attr(c, "Name") };
                    foreach (XElement u in c.Elements("User")) company.Users.Add(Tuple.Create(Attr(u, "Name"), Attr(u, "Password")));
                    foreach (XElement m in c.Elements("Mandant")) company.Mandanten.Add(ReadMandant(m));
                    data.Companies.Add(company);
                }
                loaded = data;
                loadedPath = path;
                return data;
            }
        }

        private static ErpMandant ReadMandant(XElement m)
        {
            var mandant = new ErpMandant { Nr = Attr(m, "Nr"), Name = Attr(m, "Name") };
            foreach (XElement v in m.Elements("Value"))
                mandant.Values[Attr(v, "Name")] = ErpTypes.Parse(v.Value, v.Attribute("FieldType")?.Value ?? "String");
            foreach (XElement a in m.Elements("AppVar"))
                mandant.AppVars[Attr(a, "Name")] = int.Parse(a.Value.Trim(), CultureInfo.InvariantCulture);
            foreach (XElement t in m.Elements("Table"))
            {
                ErpTableDef def = ReadTableDef(t);
                mandant.Tables.Add(new ErpTable { Def = def, Records = ReadRecords(def, t) });
            }
            return mandant;
        }

        private static ErpTableDef ReadTableDef(XElement t)
        {
            var def = new ErpTableDef { Name = Attr(t, "Name"), Bez = t.Attribute("Bez")?.Value ?? Attr(t, "Name") };
            foreach (XElement f in t.Elements("Field"))
                def.Fields.Add(new ErpFieldDef
                {
                    Name = Attr(f, "Name"),
                    FieldType = f.Attribute("FieldType")?.Value ?? "String",
                    Size = int.Parse(f.Attribute("Size")?.Value ?? "0", CultureInfo.InvariantCulture),
                    Info = f.Attribute("Info")?.Value ?? "",
                    IsCalcField = Flag(f, "IsCalcField", false),
                    CanAccess = Flag(f, "CanAccess", true),
                    ValidChars = f.Attribute("ValidChars")?.Value ?? ""
                });
            foreach (XElement i in t.Elements("Index"))
            {
                var index = new ErpIndexDef { Name = Attr(i, "Name"), Info = i.Attribute("Info")?.Value ?? Attr(i, "Name") };
                foreach (string name in Attr(i, "Fields").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                    index.Fields.Add(def.Field(name.Trim()) ?? throw new InvalidDataException("Index " + index.Name + " der Tabelle " + def.Name + ": unbekanntes Feld " + name));
                def.Indexes.Add(index);
            }
            foreach (XElement n in t.Elements("Table"))
            {
                ErpTableDef nested = ReadTableDef(n);
                nested.IsNested = true;
                def.Nested.Add(nested);
            }
            return def;
        }

        private static List<ErpRecord> ReadRecords(ErpTableDef def, XElement parent)
        {
            var list = new List<ErpRecord>();
            foreach (XElement r in parent.Elements("Record"))
            {
                var rec = new ErpRecord();
                foreach (XAttribute a in r.Attributes())
                {
                    ErpFieldDef f = def.Field(a.Name.LocalName) ?? throw new InvalidDataException("Tabelle " + def.Name + ": unbekanntes Feld " + a.Name.LocalName);
                    rec.Values[f.Name] = ErpTypes.Parse(a.Value, f.FieldType);
                }
                foreach (XElement n in r.Elements("Nested"))
                {
                    ErpTableDef nd = def.NestedDef(Attr(n, "Table")) ?? throw new InvalidDataException("Tabelle " + def.Name + ": unbekannte untergeordnete Tabelle " + Attr(n, "Table"));
                    rec.Nested[nd.Name] = ReadRecords(nd, n);
                }
                list.Add(rec);
            }
            return list;
        }

        private static string Attr(XElement e, string name) =>
            e.Attribute(name)?.Value ?? throw new InvalidDataException("Datendatei: Attribut " + name + " fehlt bei <" + e.Name + ">");

        private static bool Flag(XElement e, string name, bool dflt)
        {
            string v = e.Attribute(name)?.Value;
            return v == null ? dflt : v == "1" || v.Equals("true", StringComparison.OrdinalIgnoreCase);
        }
    }

    internal sealed class ErpCompany
    {
        public string Name;
        public readonly List<Tuple<string, string>> Users = new List<Tuple<string, string>>();
        public readonly List<ErpMandant> Mandanten = new List<ErpMandant>();
    }

    internal sealed class ErpMandant
    {
        public string Nr, Name;
        public readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public readonly Dictionary<string, int> AppVars = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        public readonly List<ErpTable> Tables = new List<ErpTable>();
        // Raised on every change of any row, so open data sets rebuild their views.
        public int Version;
    }

    internal sealed class ErpTable
    {
        public ErpTableDef Def;
        public List<ErpRecord> Records;
    }

    internal sealed class ErpTableDef
    {
        public string Name, Bez;
        public readonly List<ErpFieldDef> Fields = new List<ErpFieldDef>();
        public readonly List<ErpIndexDef> Indexes = new List<ErpIndexDef>();
        public readonly List<ErpTableDef> Nested = new List<ErpTableDef>();
        public bool IsNested;

        public ErpFieldDef Field(string name) => Fields.FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase));
        public ErpTableDef NestedDef(string name) => Nested.FirstOrDefault(n => string.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    internal sealed class ErpFieldDef
    {
        public string Name, FieldType, Info, ValidChars;
        public int Size;
        public bool IsCalcField, CanAccess;
    }

    internal sealed class ErpIndexDef
    {
        public string Name, Info;
        public readonly List<ErpFieldDef> Fields = new List<ErpFieldDef>();
    }

    internal sealed class ErpRecord
    {
        public readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public readonly Dictionary<string, List<ErpRecord>> Nested = new Dictionary<string, List<ErpRecord>>(StringComparer.OrdinalIgnoreCase);

        public object Get(string field) => Values.TryGetValue(field, out object v) ? v : null;
    }

    // Field types and the conversions between stored values (null = Null) and what callers ask for.
    internal static class ErpTypes
    {
        public enum Kind { Text, Integer, Float, Boolean, Date, Bytes }

        public static Kind KindOf(string fieldType)
        {
            switch ((fieldType ?? "").ToUpperInvariant())
            {
                case "INTEGER": case "SMALLINT": case "WORD": case "AUTOINC": case "BYTE": case "LARGEINT": return Kind.Integer;
                case "FLOAT": case "DOUBLE": case "CURRENCY": case "BCD": return Kind.Float;
                case "BOOLEAN": return Kind.Boolean;
                case "DATE": case "TIME": case "DATETIME": case "TIMESTAMP": return Kind.Date;
                case "BLOB": case "GRAPHIC": case "BYTES": return Kind.Bytes;
                default: return Kind.Text;
            }
        }

        public static object Parse(string text, string fieldType)
        {
            switch (KindOf(fieldType))
            {
                case Kind.Integer: return int.Parse(text.Trim(), CultureInfo.InvariantCulture);
                case Kind.Float: return double.Parse(text.Trim(), CultureInfo.InvariantCulture);
                case Kind.Boolean: return text.Trim() == "1" || text.Trim().Equals("true", StringComparison.OrdinalIgnoreCase);
                case Kind.Date: return DateTime.Parse(text.Trim(), CultureInfo.InvariantCulture);
                case Kind.Bytes: return Convert.FromBase64String(text.Trim());
                default: return text;
            }
        }

        // Converts a value a caller assigns to a field of the given type; strings are read in the
        // current culture, as a user would type them.
        public static object Coerce(object value, string fieldType)
        {
            if (value == null || value is DBNull) return null;
            CultureInfo c = CultureInfo.CurrentCulture;
            switch (KindOf(fieldType))
            {
                case Kind.Integer: return Convert.ToInt32(value is string s1 && s1.Trim() == "" ? (object)0 : value, c);
                case Kind.Float: return Convert.ToDouble(value is string s2 && s2.Trim() == "" ? (object)0 : value, c);
                case Kind.Boolean:
                    if (value is string s3)
                        return s3.Trim() == "1" || s3.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) || s3.Trim().Equals("wahr", StringComparison.OrdinalIgnoreCase);
                    return Convert.ToBoolean(value, c);
                case Kind.Date:
                    if (value is string s4) return s4.Trim() == "" ? null : (object)DateTime.Parse(s4, c);
                    if (value is double d) return DateTime.FromOADate(d);
                    return Convert.ToDateTime(value, c);
                case Kind.Bytes: return value is string s5 ? System.Text.Encoding.UTF8.GetBytes(s5) : value;
                default: return Convert.ToString(value, c);
            }
        }

        // The text a field shows (AsString / Text).
        public static string ToText(object value, string fieldType)
        {
            if (value == null) return "";
            if (value is DateTime dt)
                return string.Equals(fieldType, "Date", StringComparison.OrdinalIgnoreCase) ? dt.ToShortDateString() : dt.ToString(CultureInfo.CurrentCulture);
            if (value is byte[] b) return Convert.ToBase64String(b);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        // Conversion by the type names of AcquireFieldList ("Name:Type"); Null stays DBNull for
        // dates and untyped values, other types give their empty value.
        public static object As(object value, string type, string fieldType)
        {
            switch ((type ?? "").ToUpperInvariant())
            {
                case "STRING": case "WIDESTRING": case "DISPLAYTEXT": case "TEXT": case "DATASTRING":
                    return ToText(value, fieldType);
                case "INTEGER": case "SMALLINT": case "AUTOINC": case "WORD":
                    return value == null ? 0 : Convert.ToInt32(value, CultureInfo.CurrentCulture);
                case "FLOAT": case "DOUBLE": case "CURRENCY":
                    return value == null ? 0.0 : Convert.ToDouble(value, CultureInfo.CurrentCulture);
                case "BOOLEAN":
                    return value != null && Convert.ToBoolean(value, CultureInfo.CurrentCulture);
                case "DATETIME": case "DATE": case "TIME":
                    return value == null ? (object)DBNull.Value : Convert.ToDateTime(value, CultureInfo.CurrentCulture);
                default:
                    return value ?? DBNull.Value;
            }
        }

        // Index order: Null first, text ignoring case, everything else by its natural order.
        public static int Compare(object a, object b)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (a is string sa && b is string sb) return string.Compare(sa, sb, StringComparison.OrdinalIgnoreCase);
            if (IsNumber(a) && IsNumber(b)) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
        }

        private static bool IsNumber(object o) => o is int || o is long || o is short || o is double || o is float || o is decimal || o is byte;
    }

    internal static class Erp
    {
        public static COMException Error(string message) => new COMException(message, unchecked((int)0x80004005));

        public static NotSupportedException NotProvided(string member) =>
            new NotSupportedException(member + " wird von dieser Warenwirtschaftsanbindung nicht bereitgestellt.");
    }
}
