// Stand-in for the ERP's automation server: the object `New WelbeVex.Application` creates (login,
// Mandant selection, data set infos, special objects). Data come from ErpData (MINODOR_ERP_DATA).
// Members are public, because the program also calls them late-bound by name.
using System;
using System.Linq;
using System.Runtime.CompilerServices;

namespace WelbeVex
{
    /// <summary>
    /// Serves an ERP session from the process-wide ErpData that ErpData.Load reads from the file
    /// named by MINODOR_ERP_DATA. Init succeeds only once per object, until DeInit or LogOff clears
    /// the state again. It either opens the company-less "GetKundendaten" session or matches the
    /// company by trimmed name and the user by trimmed name, ignoring case, with an exact password
    /// check. SelectMand then picks a Mandant of that company and drops the cached DataSetInfos, so
    /// the next access builds them for the new Mandant. The private Data, Company and Mandant
    /// properties throw COM errors when Init or SelectMand has not run first. MandList builds a
    /// fresh two-field table from the company's Mandanten on each read. The members at the end of
    /// the class only throw NotSupportedException.
    /// </summary>
    public class ApplicationClass : Application
    {
        private const string KundendatenConnection = "GetKundendaten";
        private ErpData data;
        private ErpCompany company;
        private ErpMandant mandant;
        private AutoDataSetInfosClass dataSetInfos;

        public IAutoApplication Application => this;
        public IAutoBase Parent => null;
        public int RequestRetryCount { get; set; }
        public int RequestTimeOut { get; set; }

        public void Init(string ConnectionName, string ConnectionKey, string UserName, string UserPass)
        {
            if (data != null) throw Erp.Error("Die Anwendung ist bereits initialisiert.");
            ErpData d = ErpData.Load();
            if (string.Equals(ConnectionName, KundendatenConnection, StringComparison.OrdinalIgnoreCase))
            {
                data = d;
                return;
            }
            ErpCompany c = d.Companies.FirstOrDefault(x => string.Equals(x.Name, (ConnectionName ?? "").Trim(), StringComparison.OrdinalIgnoreCase))
                ?? throw Erp.Error("Die Firma '" + ConnectionName + "' ist nicht vorhanden.");
            Tuple<string, string> user = c.Users.FirstOrDefault(u => string.Equals(u.Item1, (UserName ?? "").Trim(), StringComparison.OrdinalIgnoreCase));
            if (user == null || user.Item2 != (UserPass ?? ""))
                throw Erp.Error("Anmeldung fehlgeschlagen: Benutzername oder Kennwort ist falsch.");
            data = d;
            company = c;
        }

        public void SelectMand(string Nr)
        {
            ErpCompany c = Company;
            mandant = c.Mandanten.FirstOrDefault(m => string.Equals(m.Nr, (Nr ?? "").Trim(), StringComparison.OrdinalIgnoreCase))
                ?? throw Erp.Error("Der Mandant '" + Nr + "' ist in der Firma '" + c.Name + "' nicht vorhanden.");
            dataSetInfos = null;
        }

        public AutoDataSetInfos DataSetInfos => dataSetInfos ?? (dataSetInfos = new AutoDataSetInfosClass(this, Mandant));

        public void GetKundendaten(ref object aKundennummer, ref object aFirmenname, ref object aPostleitzahl)
        {
            var k = Data.Kundendaten ?? throw Erp.Error("Es sind keine Kundendaten hinterlegt.");
            aKundennummer = (string)k.Attribute("Kundennummer");
            aFirmenname = (string)k.Attribute("Firmenname");
            aPostleitzahl = (string)k.Attribute("Postleitzahl");
        }

        public string GetVersion() => Data.Version;
        public string GetVersionEx() => Data.VersionEx;

        public AutoDataSet MandList
        {
            get
            {
                var def = new ErpTableDef { Name = "MandList", Bez = "Mandanten" };
                def.Fields.Add(new ErpFieldDef { Name = "MandNr", FieldType = "String", Info = "Mandantennummer", CanAccess = true });
                def.Fields.Add(new ErpFieldDef { Name = "Name", FieldType = "String", Info = "Mandantenname", CanAccess = true });
                var table = new ErpTable { Def = def, Records = new System.Collections.Generic.List<ErpRecord>() };
                foreach (ErpMandant m in Company.Mandanten)
                {
                    var r = new ErpRecord();
                    r.Values["MandNr"] = m.Nr;
                    r.Values["Name"] = m.Name;
                    table.Records.Add(r);
                }
                return new AutoDataSetClass(this, this, new ErpMandant { Nr = "", Name = "" }, def, () => table.Records);
            }
        }

        public object GetSpecialObject(SpecialObjects aTyp)
        {
            if (aTyp == SpecialObjects.soAppObject) return new AutoAppObjectClass(this, Mandant);
            throw Erp.Error("Das Spezialobjekt " + (int)aTyp + " ist nicht verfügbar.");
        }

        public void LogOff() => DeInit();

        public void DeInit()
        {
            data = null;
            company = null;
            mandant = null;
            dataSetInfos = null;
        }

        private ErpData Data => data ?? throw Erp.Error("Die Anwendung ist nicht initialisiert (Init fehlt).");
        private ErpCompany Company
        {
            get
            {
                if (Data == null || company == null) throw Erp.Error("Es ist kein Benutzer an einer Firma angemeldet.");
                return company;
            }
        }

        private ErpMandant Mandant
        {
            get
            {
                if (Company == null || mandant == null) throw Erp.Error("Es ist kein Mandant ausgewählt (SelectMand fehlt).");
                return mandant;
            }
        }

        public string GetData(string Definition) => throw Erp.NotProvided("GetData");
        public IAutoProtokoll NewProtocoll(string Bez) => throw Erp.NotProvided("NewProtocoll");
        public void WriteLn(object Value) => throw Erp.NotProvided("WriteLn");
        public AutoEvent Event => throw Erp.NotProvided("Event");
        public string MandPfad => throw Erp.NotProvided("MandPfad");
        public string TempPfad => throw Erp.NotProvided("TempPfad");
        [IndexerName("PossibleLayoutGroup")]
        public string this[string aModul, string aDBName] => throw Erp.NotProvided("PossibleLayoutGroup");
        public string get_Konfiguration(string Name) => throw Erp.NotProvided("Konfiguration");
        public void set_Konfiguration(string Name, string Value) => throw Erp.NotProvided("Konfiguration");
        public string get_GloKonfiguration(string Name) => throw Erp.NotProvided("GloKonfiguration");
        public void set_GloKonfiguration(string Name, string Value) => throw Erp.NotProvided("GloKonfiguration");
        public string get_BzrKonfiguration(string Name) => throw Erp.NotProvided("BzrKonfiguration");
        public void set_BzrKonfiguration(string Name, string Value) => throw Erp.NotProvided("BzrKonfiguration");
        public string FunctionCall(string Params) => throw Erp.NotProvided("FunctionCall");
        public string ExternalUserName { get => throw Erp.NotProvided("ExternalUserName"); set => throw Erp.NotProvided("ExternalUserName"); }
        public int AddActivation(string FirmenName, string Postleitzahl, string Key) => throw Erp.NotProvided("AddActivation");
        public string GetModifiedTableNames() => throw Erp.NotProvided("GetModifiedTableNames");
        public void GetSessionPerformance(out long PacketsRead, out long BytesRead, out double WorkTime, out double WorkWriteTime, out long PacketsWrite, out long BytesWrite) => throw Erp.NotProvided("GetSessionPerformance");
        public AutoStackTraceLogger CreateLogger(string aBez) => throw Erp.NotProvided("CreateLogger");
        public void Log(string aInfo, int aAddLevel) => throw Erp.NotProvided("Log");
        public int GetEComPaket() => throw Erp.NotProvided("GetEComPaket");
        public int GetEComPaketEx(ref object Values) => throw Erp.NotProvided("GetEComPaketEx");
        public DateTime GetServerDateTime() => throw Erp.NotProvided("GetServerDateTime");
        public uint GetAppProcessId() => throw Erp.NotProvided("GetAppProcessId");
        public uint GetServerState() => throw Erp.NotProvided("GetServerState");
        public bool AddEreignis(int aArt, string aReferenz, string aText, int aStatus, int aWichtig) => throw Erp.NotProvided("AddEreignis");
        public string GetProtokollDaten(ref object aArt) => throw Erp.NotProvided("GetProtokollDaten");
        public int GetMandState() => throw Erp.NotProvided("GetMandState");
        public string GetEComCloudAccessToken() => throw Erp.NotProvided("GetEComCloudAccessToken");
        public bool GetEComCloudAccessData(out string ClientId, out string ClientSecret) => throw Erp.NotProvided("GetEComCloudAccessData");
    }

    // The application object behind GetSpecialObject(soAppObject): AppVar values of the Mandant.
    public class AutoAppObjectClass : IAutoAppObject2
    {
        private readonly ApplicationClass app;
        private readonly ErpMandant mandant;

        internal AutoAppObjectClass(ApplicationClass app, ErpMandant mandant) { this.app = app; this.mandant = mandant; }

        public IAutoApplication Application => app;
        public IAutoBase Parent => app;

        public int GetAppVar(AppVariablen aVar)
        {
            string name = Enum.GetName(typeof(AppVariablen), aVar) ?? ((int)aVar).ToString();
            if (mandant.AppVars.TryGetValue(name, out int value)) return value;
            throw Erp.Error("Die Anwendungsvariable " + name + " ist nicht verfügbar.");
        }
    }
}
