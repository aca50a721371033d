/*
 * Writes discovered computer names for a domain or workgroup into tblADServers or
 * tblDomainSummaryHostsList, and reads them back, choosing between two storage paths by the value
 * of BackEndDatabase. It also looks up the user name, password and logon-context flag for a domain
 * from ConnectionTable, the profile store and TempProfileTable. The save methods open an empty
 * recordset, append rows through late-bound AddNew/Update calls, then close the recordset and
 * connection. The enumerate methods either reuse rows already stored for the domain or enumerate
 * live, and leave the resulting host dictionary both in the shared field ad and in the caller's
 * ref argument. Every public method catches its own exceptions, writes the Err number and
 * description to the log, and returns normally.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace SELLETOCommon
{
    public partial class ADConnectionManager
    {
        /// <summary>
        /// Doubles each single quote so the value can sit inside a quoted SQL literal; for example
        /// O'Neil becomes O''Neil. A null input returns null rather than throwing.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Appends one tblADServers row per non-empty key of dcComputerItems, with the key as Host
        /// Name, its dictionary value as Server Type and strDomainName as Domain Name. Rows already
        /// stored for the domain are not deleted first, so callers that want a fresh list must
        /// clear them beforehand.
        /// </summary>
        public static void SaveADComputersInDomainToDB(string strDomainName, string strDatabaseName, string strSQLResName, Dictionary<string, string> dcComputerItems)
        {
            bool blnOpened;

            // On the BackEndDatabase 0 path this holds a COM connection created below. On the 1
            // path it stays null until OpenDBConnectionEx fills it through the ref argument.
            object objConnection = null;

            object RSTmp = null;

            blnOpened = false;
            bool blnOpenRsOK = false;
            string strServerType;

            string strHostName;

            try
            {
                // Only the values 0 and 1 open anything; any other value leaves blnOpened false,
                // so no rows are written, though the close call further down still runs.
                if (BackEndDatabase == 0)
                {
                    objConnection = Interaction.CreateObject("ADODB.Connection", "");
                    RSTmp = Interaction.CreateObject("ADODB.Recordset", "");
                    blnOpened = mGlob.OpenConnection(ref objConnection, strDatabaseName);
                }
                else if (BackEndDatabase == 1)
                {
                    blnOpened = mGlob.OpenDBConnectionEx(ref objConnection, strDatabaseName);
                }
                if (blnOpened)
                {
                    if (BackEndDatabase == 0)
                    {
                        // The condition 1=2 is never true, so the recordset opens with the table's
                        // columns and no rows, ready for AddNew to append to.
                        blnOpenRsOK = mGlob.OpenRecordSet(ref RSTmp, "Select * from [tblADServers] where 1=2", RuntimeHelpers.GetObjectValue(objConnection), mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockOptimistic, mGlob.CursorLocationEnum.adUseClient);
                    }
                    else if (BackEndDatabase == 1)
                    {
                        // The 1 path prefixes the table name with strSQLResName inside the
                        // brackets, so with a prefix of "A_" the table read is [A_tblADServers].
                        // The 0 path always uses the unprefixed name.
                        blnOpenRsOK = mGlob.OpenRecordsetEx(ref objConnection, ref RSTmp, "Select * from [" + strSQLResName + "tblADServers] where 1=2");
                    }
                    if (blnOpenRsOK)
                    {
                        // The loop only reads the dictionary and never adds or removes keys, so
                        // enumerating Keys while reading values is allowed.
                        foreach (string objComputer in dcComputerItems.Keys)
                        {
                            strServerType = string.Empty;
                            // The key comes from the same dictionary, so this lookup always finds
                            // a value. A null value is still stored as the Server Type.
                            dcComputerItems.TryGetValue(objComputer, out strServerType);
                            {
                                strHostName = objComputer;
                                // Empty or null host names are skipped without a row, and they do
                                // not stop the loop.
                                if (!string.IsNullOrEmpty(strHostName))
                                {
                                    // Each row is built with AddNew, three field assignments
                                    // through the recordset's default indexer, and Update. If the
                                    // write fails, the exception ends the loop and the rows after
                                    // it are not saved.
                                    NewLateBinding.LateCall(RSTmp, null, "Addnew", new object[0], null, null, null, true);
                                    NewLateBinding.LateIndexSet(RSTmp, new object[] { "Domain Name", strDomainName }, null);
                                    NewLateBinding.LateIndexSet(RSTmp, new object[] { "Host Name", strHostName }, null);
                                    NewLateBinding.LateIndexSet(RSTmp, new object[] { "Server Type", strServerType }, null);
                                    NewLateBinding.LateCall(RSTmp, null, "Update", new object[0], null, null, null, true);
                                }
                            }
                        }
                    }
                    // The recordset is closed only inside the opened branch, because no recordset
                    // exists when the connection failed to open.
                    if (BackEndDatabase == 0)
                    {
                        bool _BlnCopyCurrentRow = true;
                        mGlob.CloseRecordset(ref RSTmp, ref _BlnCopyCurrentRow);
                    }
                    else
                    {
                        mGlob.CloseRecordsetEx(ref RSTmp);
                    }
                }
                // This close runs whether or not the open succeeded, so each path's close helper
                // must accept a connection that never opened.
                if (BackEndDatabase == 0)
                {
                    mGlob.CloseConnection(ref objConnection);
                }
                else
                {
                    mGlob.CloseDBConnectionEx(ref objConnection);
                }
            }
            catch (Exception ex)
            {
                // SetProjectError loads the exception into the VB Err object so Information.Err()
                // can report its number and description. ClearProjectError then resets it. The
                // exception is not rethrown.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "SaveADComputersInDomainToDB");
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (objConnection != null)
                {
                    objConnection = null;
                }
                if (RSTmp != null)
                {
                    RSTmp = null;
                }
            }
        }

        /// <summary>
        /// Replaces the stored rows for strDomainName in tblADServers with a single row. That row
        /// uses the domain name itself as Host Name and the literal WorkStation as Server Type.
        /// </summary>
        public static void SaveADComputersInWorkgroupToDB(string strDomainName, string strDatabaseName, string strSQLResName)
        {
            bool blnOpened;

            object objConnection = null;

            object RSTmp = null;

            blnOpened = false;
            bool blnOpenRsOK = false;
            try
            {
                if (BackEndDatabase == 0)
                {
                    // The rows matching this Domain Name are removed before the connection is
                    // opened. The delete runs even if the open that follows fails, which leaves
                    // the domain with no rows.
                    mGlob.Zap("tblADServers", strDatabaseName, "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    objConnection = Interaction.CreateObject("ADODB.Connection", "");
                    RSTmp = Interaction.CreateObject("ADODB.Recordset", "");
                    blnOpened = mGlob.OpenConnection(ref objConnection, strDatabaseName);
                }
                else if (BackEndDatabase == 1)
                {
                    // The 1 path passes a bracketed table name with the strSQLResName prefix to
                    // ZapSQLTable. The 0 path passes the bare table name to Zap.
                    mGlob.ZapSQLTable("[" + strSQLResName + "tblADServers]", strDatabaseName, "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    blnOpened = mGlob.OpenDBConnectionEx(ref objConnection, strDatabaseName);
                }
                if (blnOpened)
                {
                    if (BackEndDatabase == 0)
                    {
                        blnOpenRsOK = mGlob.OpenRecordSet(ref RSTmp, "Select * from [tblADServers] where 1=2", RuntimeHelpers.GetObjectValue(objConnection), mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockOptimistic, mGlob.CursorLocationEnum.adUseClient);
                    }
                    else if (BackEndDatabase == 1)
                    {
                        blnOpenRsOK = mGlob.OpenRecordsetEx(ref objConnection, ref RSTmp, "Select * from [" + strSQLResName + "tblADServers] where 1=2");
                    }
                    if (blnOpenRsOK)
                    {
                        // Exactly one row is appended, so after a successful run the domain has
                        // one tblADServers row whose Domain Name and Host Name are equal.
                        NewLateBinding.LateCall(RSTmp, null, "Addnew", new object[0], null, null, null, true);
                        NewLateBinding.LateIndexSet(RSTmp, new object[] { "Domain Name", strDomainName }, null);
                        NewLateBinding.LateIndexSet(RSTmp, new object[] { "Host Name", strDomainName }, null);
                        NewLateBinding.LateIndexSet(RSTmp, new object[] { "Server Type", "WorkStation" }, null);
                        NewLateBinding.LateCall(RSTmp, null, "Update", new object[0], null, null, null, true);
                    }
                    if (BackEndDatabase == 0)
                    {
                        bool _BlnCopyCurrentRow = true;
                        mGlob.CloseRecordset(ref RSTmp, ref _BlnCopyCurrentRow);
                    }
                    else
                    {
                        mGlob.CloseRecordsetEx(ref RSTmp);
                    }
                }
                if (BackEndDatabase == 0)
                {
                    mGlob.CloseConnection(ref objConnection);
                }
                else
                {
                    mGlob.CloseDBConnectionEx(ref objConnection);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "SaveADComputersInDomainToDB");
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (objConnection != null)
                {
                    objConnection = null;
                }
                if (RSTmp != null)
                {
                    RSTmp = null;
                }
            }
        }

        /// <summary>
        /// Same delete-then-insert sequence as the workgroup save above, but against
        /// tblDomainSummaryHostsList. It writes only Domain Name and Host Name, both set to
        /// strDomainName.
        /// </summary>
        public static void SaveComputerListForADWorkGroup(string strDomainName, string strDatabaseName, string strSQLResName)
        {
            bool blnOpened;

            object objConnection = null;

            object RSTmp = null;

            blnOpened = false;
            bool blnOpenRsOK = false;
            try
            {
                if (BackEndDatabase == 0)
                {
                    // Existing summary rows for the domain are deleted first, so repeated calls
                    // keep a single row per domain instead of piling up duplicates.
                    mGlob.Zap("tblDomainSummaryHostsList", strDatabaseName, "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    objConnection = Interaction.CreateObject("ADODB.Connection", "");
                    RSTmp = Interaction.CreateObject("ADODB.Recordset", "");
                    blnOpened = mGlob.OpenConnection(ref objConnection, strDatabaseName);
                }
                else if (BackEndDatabase == 1)
                {
                    mGlob.ZapSQLTable("[" + strSQLResName + "tblDomainSummaryHostsList]", strDatabaseName, "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    blnOpened = mGlob.OpenDBConnectionEx(ref objConnection, strDatabaseName);
                }
                if (blnOpened)
                {
                    if (BackEndDatabase == 0)
                    {
                        blnOpenRsOK = mGlob.OpenRecordSet(ref RSTmp, "Select * from [tblDomainSummaryHostsList] where 1=2", RuntimeHelpers.GetObjectValue(objConnection), mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockOptimistic, mGlob.CursorLocationEnum.adUseClient);
                    }
                    else if (BackEndDatabase == 1)
                    {
                        blnOpenRsOK = mGlob.OpenRecordsetEx(ref objConnection, ref RSTmp, "Select * from [" + strSQLResName + "tblDomainSummaryHostsList] where 1=2");
                    }
                    if (blnOpenRsOK)
                    {
                        // No Server Type is assigned here, so this table's row carries only the
                        // two name fields.
                        NewLateBinding.LateCall(RSTmp, null, "Addnew", new object[0], null, null, null, true);
                        NewLateBinding.LateIndexSet(RSTmp, new object[] { "Domain Name", strDomainName }, null);
                        NewLateBinding.LateIndexSet(RSTmp, new object[] { "Host Name", strDomainName }, null);
                        NewLateBinding.LateCall(RSTmp, null, "Update", new object[0], null, null, null, true);
                    }
                    if (BackEndDatabase == 0)
                    {
                        bool _BlnCopyCurrentRow = true;
                        mGlob.CloseRecordset(ref RSTmp, ref _BlnCopyCurrentRow);
                    }
                    else
                    {
                        mGlob.CloseRecordsetEx(ref RSTmp);
                    }
                }
                if (BackEndDatabase == 0)
                {
                    mGlob.CloseConnection(ref objConnection);
                }
                else
                {
                    mGlob.CloseDBConnectionEx(ref objConnection);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "SaveADComputersInDomainToDB");
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (objConnection != null)
                {
                    objConnection = null;
                }
                if (RSTmp != null)
                {
                    RSTmp = null;
                }
            }
        }

        /// <summary>
        /// Fills dctServerItems with the host names for strDomainName. It uses the stored
        /// tblADServers rows when there are any, and otherwise enumerates live through
        /// EnumerateComputersTreeNode, falling back to a ping of the domain name. The result
        /// dictionary is also stored in the shared field ad.
        /// </summary>
        public static void EnumerateADComputersForDomain(string strDomainName, ref Dictionary<string, string> dctServerItems)
        {
            bool blnLoaded;
            bool blnOpened;

            Dictionary<string, string> dctCompItems = new Dictionary<string, string>();

            object objConnection = null;

            object RSTmp = null;

            blnLoaded = false;
            blnOpened = false;
            bool blnOpenRsOK = false;
            string strSQLResName = string.Empty;
            try
            {
                // Status messages go through processupdater before any work, so the UI shows
                // progress even if the later steps fail.
                processupdater.OnProcessStatusUpdate("Enumerating servers...");
                processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                // The prefix is empty on the 0 path. On the 1 path it becomes GetSQLTablesName()
                // plus MainDB, so a tables name of "X_" yields the table [X_MainDBtblADServers] in
                // the query below.
                object strSQLResNameFlag = string.Empty;
                if (BackEndDatabase == 1)
                {
                    strSQLResNameFlag = GetSQLTablesName() + "MainDB";
                }
                string strListFile;
                // GetBindingOptions decides between the two branches and sets blnLoaded through
                // its ref argument. blnLoaded is then passed on to the live enumeration.
                if (GetBindingOptions(strDomainName, ref blnLoaded, processupdater.UpdaterUI))
                {
                    // The domain name is run through EscapeSqlLiteral before it is placed between
                    // single quotes.
                    string strQuery = "Select * from [" + strSQLResNameFlag + "tblADServers] where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'";
                    strListFile = "ARKMain.lst";
                    // The 0 path resolves the path of ARKMain.lst through CurrentPath; the 1 path
                    // uses the database name from GetSQLDBName.
                    string strDBName = (BackEndDatabase == 0) ? mGlob.CurrentPath(ref strListFile, true) : GetSQLDBName();
                    // Live enumeration runs only when no stored rows exist for this domain.
                    // Otherwise the stored rows are read back and no network enumeration happens.
                    if (!mGlob.HasData(ref strQuery, ref strDBName))
                    {
                        processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                        // The live path uses the shared ServerEnumUserName and ServerEnumPassword
                        // credentials.
                        dctCompItems = EnumerateComputersTreeNode(strDomainName, ServerEnumUserName, ServerEnumPassword, blnLoaded);
                        // When enumeration finds nothing but the domain name answers a ping, the
                        // name is treated as a single host and added with the value Workstation.
                        // When it does not answer, the dictionary stays empty.
                        if (dctCompItems.Count == 0)
                        {
                            long lngPingStatus = 0;
                            if (IsHostPinging(strDomainName, ref lngPingStatus))
                            {
                                dctCompItems.Add(strDomainName, "Workstation");
                            }
                        }
                    }
                    else
                    {
                        // Reads the stored rows back with a read-only cursor; this path does not
                        // re-enumerate or update the stored list.
                        if (BackEndDatabase == 0)
                        {
                            objConnection = Interaction.CreateObject("ADODB.Connection", "");
                            RSTmp = Interaction.CreateObject("ADODB.Recordset", "");
                            strListFile = "ARKMain.lst";
                            blnOpened = mGlob.OpenConnection(ref objConnection, mGlob.CurrentPath(ref strListFile, true));
                        }
                        else if (BackEndDatabase == 1)
                        {
                            blnOpened = mGlob.OpenDBConnectionEx(ref objConnection, GetSQLDBName());
                        }
                        if (blnOpened)
                        {
                            if (BackEndDatabase == 0)
                            {
                                blnOpenRsOK = mGlob.OpenRecordSet(ref RSTmp, "Select * from tblADServers where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'", RuntimeHelpers.GetObjectValue(objConnection), mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockReadOnly, mGlob.CursorLocationEnum.adUseClient);
                            }
                            else if (BackEndDatabase == 1)
                            {
                                blnOpenRsOK = mGlob.OpenRecordsetEx(ref objConnection, ref RSTmp, "Select * from [" + GetSQLTablesName() + "MainDBtblADServers] where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'");
                            }
                            if (blnOpenRsOK)
                            {
                                // EOF is read through late binding as an object and then negated,
                                // so the loop ends after MoveNext passes the last row. On an empty
                                // result EOF is already true and the loop body never runs.
                                while (Conversions.ToBoolean(Operators.NotObject(NewLateBinding.LateGet(RSTmp, null, "EOF", new object[0], null, null, null))))
                                {
                                    processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                                    // Each key is the row's Host Name, while the value is the
                                    // domain name rather than a server type. A host name stored
                                    // twice makes Add throw, which jumps to the catch, so neither
                                    // ad nor dctServerItems is assigned on that call.
                                    dctCompItems.Add(Conversions.ToString(NewLateBinding.LateGet(NewLateBinding.LateIndexGet(RSTmp, new object[] { "Host Name" }, null), null, "value", new object[0], null, null, null)), strDomainName);
                                    NewLateBinding.LateCall(RSTmp, null, "MoveNext", new object[0], null, null, null, true);
                                }
                            }
                            if (BackEndDatabase == 0)
                            {
                                bool _BlnCopyCurrentRow = true;
                                mGlob.CloseRecordset(ref RSTmp, ref _BlnCopyCurrentRow);
                            }
                            else
                            {
                                mGlob.CloseRecordsetEx(ref RSTmp);
                            }
                        }
                        if (BackEndDatabase == 0)
                        {
                            mGlob.CloseConnection(ref objConnection);
                        }
                        else
                        {
                            mGlob.CloseDBConnectionEx(ref objConnection);
                        }
                    }
                }
                else
                {
                    // When GetBindingOptions returns false, the stored rows for the domain are
                    // deleted and the dictionary stays empty. The next call that binds
                    // successfully will therefore enumerate live.
                    if (BackEndDatabase == 0)
                    {
                        strListFile = "ARKMain.lst";
                        mGlob.Zap("tblADServers", mGlob.CurrentPath(ref strListFile, true), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    }
                    else if (BackEndDatabase == 1)
                    {
                        mGlob.ZapSQLTable("[" + GetSQLTablesName() + "MainDBtblADServers]", GetSQLDBName(), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    }
                }
                // Both ad and the caller's dictionary receive this same dictionary instance. Any
                // exception before this point leaves both with whatever they held before.
                ad = dctCompItems;
                dctServerItems = dctCompItems;
            }
            catch (Exception ex)
            {
                // Failures are logged under this method's name and not rethrown, so the caller
                // cannot tell an error from an empty result.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "EnumerateADComputersForDomain");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Works like EnumerateADComputersForDomain, but it first deletes the stored rows for the
        /// domain and enumerates through EnumerateComputersFromDomain. The DC, Server and Computers
        /// flags are passed through to that call unchanged.
        /// </summary>
        public static void EnumerateADSelectedComputersForDomain(string strDomainName, ref Dictionary<string, string> dctServerItems, bool DC, bool Server, bool Computers)
        {
            bool blnLoaded;
            bool blnOpened;

            Dictionary<string, string> dctCompItems = new Dictionary<string, string>();

            object objConnection = null;

            object RSTmp = null;

            blnLoaded = false;
            blnOpened = false;
            bool blnOpenRsOK = false;
            string strSQLResName = string.Empty;
            try
            {
                processupdater.OnProcessStatusUpdate("Enumerating servers...");
                processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                object strSQLResNameFlag = string.Empty;
                if (BackEndDatabase == 1)
                {
                    strSQLResNameFlag = GetSQLTablesName() + "MainDB";
                }
                string strListFile;
                // The delete runs before the stored-row check below. That check therefore sees
                // only rows that are still present after this delete, and otherwise falls through
                // to live enumeration.
                if (BackEndDatabase == 0)
                {
                    strListFile = "ARKMain.lst";
                    // Inside this branch BackEndDatabase is 0, so the conditional always resolves
                    // to the CurrentPath result. In the else branch it always resolves to
                    // GetSQLDBName, which also covers values other than 0 and 1.
                    mGlob.Zap("tblADServers", (BackEndDatabase == 0) ? mGlob.CurrentPath(ref strListFile, true) : GetSQLDBName(), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                }
                else
                {
                    strListFile = "ARKMain.lst";
                    // On the 1 path the bracketed table name carries the GetSQLTablesName plus
                    // MainDB prefix. For any other value the prefix stays empty.
                    mGlob.ZapSQLTable("[" + strSQLResNameFlag + "tblADServers]", (BackEndDatabase == 0) ? mGlob.CurrentPath(ref strListFile, true) : GetSQLDBName(), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                }
                if (GetBindingOptions(strDomainName, ref blnLoaded, processupdater.UpdaterUI))
                {
                    string strQuery = "Select * from [" + strSQLResNameFlag + "tblADServers] where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'";
                    strListFile = "ARKMain.lst";
                    string strDBName = (BackEndDatabase == 0) ? mGlob.CurrentPath(ref strListFile, true) : GetSQLDBName();
                    // The query and database name are built the same way as in the unfiltered
                    // method, so both methods check the same table for stored rows.
                    if (!mGlob.HasData(ref strQuery, ref strDBName))
                    {
                        processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                        // The three flags go to EnumerateComputersFromDomain. If the filtered
                        // enumeration returns no hosts, the ping fallback below adds the domain
                        // itself as a Workstation.
                        dctCompItems = EnumerateComputersFromDomain(strDomainName, ServerEnumUserName, ServerEnumPassword, blnLoaded, DC, Server, Computers);
                        if (dctCompItems.Count == 0)
                        {
                            long lngPingStatus = 0;
                            if (IsHostPinging(strDomainName, ref lngPingStatus))
                            {
                                dctCompItems.Add(strDomainName, "Workstation");
                            }
                        }
                    }
                    else
                    {
                        // This stored-row path matches the one in EnumerateADComputersForDomain:
                        // read-only, keyed by Host Name, with the domain name as each value.
                        if (BackEndDatabase == 0)
                        {
                            objConnection = Interaction.CreateObject("ADODB.Connection", "");
                            RSTmp = Interaction.CreateObject("ADODB.Recordset", "");
                            strListFile = "ARKMain.lst";
                            blnOpened = mGlob.OpenConnection(ref objConnection, mGlob.CurrentPath(ref strListFile, true));
                        }
                        else if (BackEndDatabase == 1)
                        {
                            blnOpened = mGlob.OpenDBConnectionEx(ref objConnection, GetSQLDBName());
                        }
                        if (blnOpened)
                        {
                            if (BackEndDatabase == 0)
                            {
                                blnOpenRsOK = mGlob.OpenRecordSet(ref RSTmp, "Select * from tblADServers where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'", RuntimeHelpers.GetObjectValue(objConnection), mGlob.CursorTypeEnum.adOpenForwardOnly, mGlob.LockTypeEnum.adLockReadOnly, mGlob.CursorLocationEnum.adUseClient);
                            }
                            else if (BackEndDatabase == 1)
                            {
                                blnOpenRsOK = mGlob.OpenRecordsetEx(ref objConnection, ref RSTmp, "Select * from [" + GetSQLTablesName() + "MainDBtblADServers] where [Domain Name]='" + EscapeSqlLiteral(strDomainName) + "'");
                            }
                            if (blnOpenRsOK)
                            {
                                while (Conversions.ToBoolean(Operators.NotObject(NewLateBinding.LateGet(RSTmp, null, "EOF", new object[0], null, null, null))))
                                {
                                    processupdater.OnProcessStatusUpdate("Enumerating servers for:" + Strings.Space(1) + strDomainName);
                                    // As in the unfiltered method, a duplicate Host Name makes Add
                                    // throw and skips the assignments to ad and dctServerItems.
                                    dctCompItems.Add(Conversions.ToString(NewLateBinding.LateGet(NewLateBinding.LateIndexGet(RSTmp, new object[] { "Host Name" }, null), null, "value", new object[0], null, null, null)), strDomainName);
                                    NewLateBinding.LateCall(RSTmp, null, "MoveNext", new object[0], null, null, null, true);
                                }
                            }
                            if (BackEndDatabase == 0)
                            {
                                bool _BlnCopyCurrentRow = true;
                                mGlob.CloseRecordset(ref RSTmp, ref _BlnCopyCurrentRow);
                            }
                            else
                            {
                                mGlob.CloseRecordsetEx(ref RSTmp);
                            }
                        }
                        if (BackEndDatabase == 0)
                        {
                            mGlob.CloseConnection(ref objConnection);
                        }
                        else
                        {
                            mGlob.CloseDBConnectionEx(ref objConnection);
                        }
                    }
                }
                else
                {
                    // A false result from GetBindingOptions deletes the stored rows again. On the
                    // 0 and 1 paths the table names match those used by the earlier delete.
                    if (BackEndDatabase == 0)
                    {
                        strListFile = "ARKMain.lst";
                        mGlob.Zap("tblADServers", mGlob.CurrentPath(ref strListFile, true), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    }
                    else if (BackEndDatabase == 1)
                    {
                        mGlob.ZapSQLTable("[" + GetSQLTablesName() + "MainDBtblADServers]", GetSQLDBName(), "[Domain Name]=" + mGlob.Quotes(strDomainName));
                    }
                }
                // The shared field ad and the ref argument end up pointing at the same dictionary.
                ad = dctCompItems;
                dctServerItems = dctCompItems;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "EnumerateADSelectedComputersForDomain");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Resolves the user name and logon-context flag through FindUserNameFromConnectionTable,
        /// then looks up a password. It tries the saved profile for that user first, then
        /// TempProfileTable, but only when the connection is not a logon-context one. If no source
        /// matches, strPassword is left unchanged.
        /// </summary>
        public static void GetBindingCredentials(string StrDomainName, ref string strUserName, ref string strPassword, ref bool blnLocalConnect)
        {
            try
            {
                bool blnIsLocal = false;
                // blnIsLocal starts false, so a domain missing from ConnectionTable is treated as
                // a non-logon-context connection and the TempProfileTable lookup still runs.
                FindUserNameFromConnectionTable(StrDomainName, ref strUserName, ref blnIsLocal);
                blnLocalConnect = blnIsLocal;
                // strUserName is passed by reference, so IsProfileExists may change it before
                // GetPasswordForProfile reads it.
                if (ProfileManagment.IsProfileExists(ref strUserName))
                {
                    strPassword = ProfileManagment.GetPasswordForProfile(strUserName);
                }
                else if (!blnIsLocal)
                {
                    // An empty TempProfileTable is skipped entirely, and the password stays
                    // unchanged.
                    if (TempProfileTable.Rows.Count > 0)
                    {
                        // DataRowCollection.Contains and Find search the primary key, so
                        // TempProfileTable must have a primary key. Without one they throw, and
                        // the catch logs the failure.
                        if (TempProfileTable.Rows.Contains(StrDomainName))
                        {
                            var rtmp = TempProfileTable.Rows.Find(StrDomainName);

                            if (rtmp != null)
                            {
                                // The password is read from the third column by position, so
                                // inserting or reordering columns in TempProfileTable changes
                                // which value is returned.
                                strPassword = rtmp[2].ToString();
                            }
                        }
                        else
                        {
                            // When no row has the domain as its key, rows are matched on User Name
                            // with a case-sensitive comparison. Every matching row overwrites
                            // strPassword, so the last match wins.
                            foreach (DataRow rw in TempProfileTable.Rows)
                            {
                                if (Operators.CompareString(rw["User Name"].ToString(), strUserName, false) == 0)
                                {
                                    strPassword = rw[2].ToString();
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "GetBindingCredentials");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Sets strUsername and blnIsLocal from the ConnectionTable row whose primary key equals
        /// strDomainName. If there is no such row, it uses the rows whose Forest Name equals
        /// strDomainName instead. When nothing matches, or the name is null or empty, both ref
        /// arguments keep their incoming values.
        /// </summary>
        public static void FindUserNameFromConnectionTable(string strDomainName, ref string strUsername, ref bool blnIsLocal)
        {
            try
            {
                string strTmp = strDomainName;
                if (!string.IsNullOrEmpty(strDomainName))
                {
                    if (ConnectionTable.Rows.Count > 0)
                    {
                        // Find returns null when no key matches, and IndexOf of that null gives
                        // -1, which selects the Forest Name scan below. Find requires
                        // ConnectionTable to have a primary key.
                        int i = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName));
                        if (i > -1)
                        {
                            strUsername = Conversions.ToString(ConnectionTable.Rows[i]["User Name"]);
                            blnIsLocal = Conversions.ToBoolean(ConnectionTable.Rows[i]["Is LogonContext"]);
                        }
                        else if (i == -1)
                        {
                            // The scan compares Forest Name case-sensitively and does not stop at
                            // the first hit, so if several rows match, the last one supplies the
                            // user name and flag.
                            foreach (DataRow rw in ConnectionTable.Rows)
                            {
                                if ((Operators.CompareString(rw["Forest Name"].ToString(), strDomainName, false) == 0))
                                {
                                    int j = ConnectionTable.Rows.IndexOf(rw);
                                    strUsername = Conversions.ToString(ConnectionTable.Rows[j]["User Name"]);
                                    blnIsLocal = Conversions.ToBoolean(ConnectionTable.Rows[j]["Is LogonContext"]);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "FindUserNameFromConnectionTable");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Looks up only the Is LogonContext flag, using the same primary-key search and Forest
        /// Name fallback as FindUserNameFromConnectionTable. blnIsLocal keeps its incoming value
        /// when nothing matches.
        /// </summary>
        public static void FindLogonContextFromConnectionTable(string strDomainName, ref bool blnIsLocal)
        {
            try
            {
                if (!string.IsNullOrEmpty(strDomainName))
                {
                    if (ConnectionTable.Rows.Count > 0)
                    {
                        // A missing key makes Find return null and IndexOf return -1, so control
                        // moves to the Forest Name scan.
                        int i = ConnectionTable.Rows.IndexOf(ConnectionTable.Rows.Find(strDomainName));
                        if (i > -1)
                        {
                            blnIsLocal = Conversions.ToBoolean(ConnectionTable.Rows[i]["Is LogonContext"]);
                        }
                        else if (i == -1)
                        {
                            // Each matching row overwrites blnIsLocal, so with several rows for
                            // one forest the last row's flag is returned.
                            foreach (DataRow rw in ConnectionTable.Rows)
                            {
                                if ((Operators.CompareString(rw["Forest Name"].ToString(), strDomainName, false) == 0))
                                {
                                    int j = ConnectionTable.Rows.IndexOf(rw);
                                    blnIsLocal = Conversions.ToBoolean(ConnectionTable.Rows[j]["Is LogonContext"]);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failed conversion of Is LogonContext to a boolean, or a missing primary key,
                // ends up here and is logged, and blnIsLocal keeps whatever value it had reached.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "FindLogonContextFromConnectionTable");
                ProjectData.ClearProjectError();
            }
        }
    }
}
