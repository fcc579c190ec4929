namespace WelbeVex
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("BD0F48F1-318C-4072-A08E-E2CAA8C297BF"), TypeLibType(0x1040)]
    public interface IAutoDataSet11 : WelbeVex.IAutoDataset10
    {
        /// <summary>
        /// Verweis auf die Applikation
        /// </summary>
        [DispId(0x3e8)]
        WelbeVex.IAutoApplication Application
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x3e8)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Übergeordneter Parent.
        /// </summary>
        [DispId(0x3e9)]
        WelbeVex.IAutoBase Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x3e9)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Dbase des Ersten Datensatzes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void First();
        /// <summary>
        /// Dbase des Letzten Datensatzes.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Last();
        /// <summary>
        /// Dbase Prior 
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void Prior();
        /// <summary>
        /// Dbase Next
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Next();
        /// <summary>
        /// Dbase Edit
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Edit();
        /// <summary>
        /// neuen Satz einfügen
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Append();
        /// <summary>
        /// Datensatz speichern
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Post();
        /// <summary>
        /// Edit abbrechen (Record-Buffer löschen)
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Cancel();
        /// <summary>
        /// Satz löschen.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void Delete();
        /// <summary>
        /// Record-Buffer löschen.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearFields();
        /// <summary>
        /// Dbase BOF
        /// </summary>
        [DispId(12)]
        bool Bof
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
            get;
        }

        /// <summary>
        /// Dbase EOF
        /// </summary>
        [DispId(13)]
        bool Eof
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)]
            get;
        }

        /// <summary>
        /// Dbase Lesezeiger read/set
        /// </summary>
        [DispId(15)]
        string Bookmark
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
            [param: MarshalAs(UnmanagedType.BStr), In]
            set;
        }

        /// <summary>
        /// Anzahl Sätze
        /// </summary>
        [DispId(14)]
        int RecordCount
        {
            [DispId(14), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Datenbankfelder.
        /// </summary>
        [DispId(0x16)]
        WelbeVex.AutoFields Fields
        {
            [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Indexverzeichnis.
        /// </summary>
        [DispId(0x11)]
        WelbeVex.AutoIndices Indices
        {
            [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Bereichsbeginn setzen
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x18)]
        void SetRangeStart();
        /// <summary>
        /// Bereichsende setzen
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19)]
        void SetRangeEnd();
        /// <summary>
        /// Bereich aktivieren 
        /// </summary>
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ApplyRange();
        /// <summary>
        /// Bereich ausschalten
        /// </summary>
        [DispId(0x1b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CancelRange();
        /// <summary>
        /// Schlüssel setzen
        /// </summary>
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetKey();
        /// <summary>
        /// zum Schlüssel springen (exact)
        /// </summary>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GotoKey();
        /// <summary>
        /// zum Schlüssel springen (find nearest)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(30)]
        void GotoNearest();
        /// <summary>
        /// Neuen Satz vor dem Aktuellen einfügen.Editiermodus aktiviert.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x20)]
        void Insert();
        /// <summary>
        /// Name des Files (Tabelle)
        /// </summary>
        [DispId(0x13)]
        string Name
        {
            [DispId(0x13), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Informationsstring (mit Zugriffs-Parametern über den FilterEditor setzbar).
        /// </summary>
        [DispId(0x21)]
        string Info
        {
            [DispId(0x21), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// umfangreiche Speicherung aller inneren Datensätze
        /// </summary>
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PostNestedDataSet();
        /// <summary>
        /// Original Name des Files
        /// </summary>
        [DispId(20)]
        string OrgName
        {
            [DispId(20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Tabelle löschen 
        /// </summary>
        [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteTable();
        /// <summary>
        /// Liefert alle Informationen der Datenmenge als String.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x17)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetInfoString();
        /// <summary>
        /// Bereichsende aktivieren
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1f)]
        void EditRangeEnd();
        /// <summary>
        /// Bereichsanfang aktivieren
        /// </summary>
        [DispId(0x23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EditRangeStart();
        /// <summary>
        /// ist Bereich gesetzt oder nicht
        /// </summary>
        [DispId(0x24), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsRanged();
        /// <summary>
        /// Edit eines Schlüssels.
        /// </summary>
        [DispId(0x25), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EditKey();
        /// <summary>
        /// Anzahl der von Edit ausgefüllten Schlüssel-Spalten.
        /// </summary>
        [DispId(0x2a)]
        int KeyFieldCount
        {
            [DispId(0x2a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(0x2a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        /// <summary>
        /// testet ob die Dataset empty.empty heisst BOF=EOF und Recordcount=0
        /// </summary>
        [DispId(0x26)]
        bool IsEmpty
        {
            [DispId(0x26), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Anpassung der Felder ErstDat, ErstBzr, AendDat, AendBzr anhand der Parameter
        /// </summary>
        [DispId(0x27), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetSatzDatum([In] DateTime ErstDat, [In, MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [MarshalAs(UnmanagedType.BStr), In] string AendBzr);
        /// <summary>
        /// Beginnt DBase-Transaktion.Innerhalb der Transaktion werden alle Daten- und Tabellen-Operationen protokolliert.
        /// </summary>
        [DispId(40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StartTransaction();
        /// <summary>
        /// Übernimmt Änderungen seit letztem StartTransaction .
        /// </summary>
        [DispId(0x29), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Commit();
        /// <summary>
        /// Macht Änderungen seit letztem StartTransaction rückgängig.
        /// </summary>
        [DispId(0x2c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Rollback();
        /// <summary>
        /// Versucht, eine Transaktion zu starten.
        /// </summary>
        [DispId(0x2d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool TryStartTransaction();
        /// <summary>
        /// Setzt die TableImpl in den Transactionfehlerzustand.Nach Rollback := true
        /// </summary>
        [DispId(0x30), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TransactionCorrupted();
        /// <summary>
        /// löscht alle Sätze mit MELD=WAHR
        /// </summary>
        [DispId(0x2f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteAll();
        /// <summary>
        /// Wenn aMeld, so wird MELD auf True gesetzt, wenn erste Warnung.Wenn !aMeld,dann True, wenn kein Eintrag mehr in Warnliste ist.
        /// </summary>
        [DispId(0x2e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CheckDelete([In] bool aMeld, [In] bool aIgnoreWarnings);
        /// <summary>
        /// Set/Get automatisches Setzen des Satzdatums
        /// </summary>
        [DispId(0x31)]
        bool AutoSetSatzDatum
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x31)]
            get;
            [DispId(0x31), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x34)]
        void UnLockTableAll();
        /// <summary>
        /// Set/Get Filter
        /// </summary>
        [DispId(0x38)]
        string Filter
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x38)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(0x38), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Set/Get On/Off
        /// </summary>
        [DispId(0x39)]
        bool Filtered
        {
            [DispId(0x39), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            set;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x39)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x35)]
        bool MoveFromToHistory();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x36)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string DbFindNextNum();
        [DispId(0xc9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string IDString();
        [DispId(0x385), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string SetupNr([In, MarshalAs(UnmanagedType.BStr)] string VgbNr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x3ea)]
        void SetupLtzAendDat([In] DateTime LtzAend);
        [DispId(0x44d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StartSnapShotTransaction();
        [DispId(0x44f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CachedOptimumReadOn();
        [DispId(0x44e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EndSnapShotTransaction();
        [DispId(0x450), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CachedOptimumReadOff();
        [DispId(0x451), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CachedNext();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x4b1)]
        void WildcardRange([In, MarshalAs(UnmanagedType.BStr)] string Search);
        [DispId(0x515), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetupStatusPts();
    }
}
