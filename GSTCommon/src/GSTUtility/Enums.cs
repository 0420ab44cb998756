namespace GSTUtility
{
    /// <summary>
    /// The database engine the data layer talks to. The files spell each engine several ways; every
    /// spelling of one engine has the same value, so a type set under one name compares equal under
    /// the others. The data classes that test the number take 1 for MySQL and 2 for SQL Server.
    /// </summary>
    public enum DatabaseType
    {
        mysql = 1,
        MySql = 1,
        MYSQL = 1,
        MySQL = 1,
        mssql = 2,
        MSSQL = 2,
        MSSqlServer = 2,
        MsSql2005 = 2,
        SYBASE = 3
    }

    /// <summary>Which party list the server keeps; set by the server program from its party settings.</summary>
    public enum PartyMasterType
    {
        SW_SERVER,
        PartyMaster,
        Normal,
        IGST,
        R2A,
        SolriTix,
        Vendor
    }

    /// <summary>The level parties are listed at; the settings give it as a number (1 head office, 2 branch, else unit).</summary>
    public enum PartyMasterLavel
    {
        LOCAL
    }

    public enum DealerType
    {
        CentralSupplies,
        ISD
    }

    /// <summary>Return forms; the callers pass them as numbers.</summary>
    public enum ReturnType
    {
    }

    public enum ReturnAction
    {
    }

    public enum sqlactionHandler
    {
        e_Dele,
        e_Delt
    }
}

namespace GSTUtility
{
    /// <summary>What the client was doing when a call failed; the business layer's error message names it.</summary>
    public enum Msg
    {
        CheckField,
        SelectRecord,
        Insert,
        UpdateRecord,
        Deletion
    }

    /// <summary>The value of an entity's DeleteRow that marks the row for deletion.</summary>
    public enum DeletedRow
    {
        Delete
    }
}
