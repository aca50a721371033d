/*
 * Wraps Active Directory, WMI and ping access in static helpers. Most of them return a success
 * flag and log failures through mGlob.WriteToLog with MODULE_NAME rather than throwing.
 * GetNamingContextDistinguishedName binds RootDSE through ADsOpenObjectEx, while
 * OpenDirectoryEntryObject and OpenDirectorySearcher only prepare DirectoryEntry and
 * DirectorySearcher objects for a caller to use. EnumerateComputersFromDomain resolves the
 * domain's PDC name, gathers computer names with three LDAP filters through FindObjectsFromAD, and
 * keeps those that answer a ping, tagging each by kind. IsWorkGroupMachine asks WMI on the target
 * host for its domain role, and IsHostPinging sends a single ping and reports its raw status.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.Management;
using System.Net.NetworkInformation;
using System.Threading.Tasks;
namespace SELLETOCommon
{
    public partial class ADConnectionManager
    {
        public static bool GetNamingContextDistinguishedName(string strServerName, string strUserName, string strPassword, string strNamingContextName, ref object strNamingContextDistinguishedName)
        {
            object objRootDSE = null;
            bool result = false;

            string strRootDSELDAP;
            try
            {
                result = false;
                // Cleared first so that a failed bind returns false with a null output instead of
                // whatever value the caller passed in.
                strNamingContextDistinguishedName = null;
                strRootDSELDAP = "LDAP://" + strServerName + "/RootDSE";
                // ADsOpenObjectEx logs its own failure and returns false, so a failed bind reaches
                // this method as false rather than as an exception.
                if (ADsOpenObjectEx(strRootDSELDAP, strUserName, strPassword, ref objRootDSE))
                {
                    // A missing attribute or a COM error raised by this late-bound call lands in
                    // the catch below, which resets the output to null.
                    strNamingContextDistinguishedName = NewLateBinding.LateGet(objRootDSE, null, "Get", new object[] { strNamingContextName }, null, null, null);
                    result = true;
                }
                return result;
            }
            catch (Exception ex)
            {
                // Copying the exception into the VB Err object lets Information.Err() supply the
                // number and description for the log, and the error is cleared again before
                // returning; the other catch blocks follow the same pattern.
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "GetNamingContextDistinguishedName");
                result = false;
                strNamingContextDistinguishedName = null;
                ProjectData.ClearProjectError();
                return result;
            }
        }


        /// <summary>
        /// declare ADsOpenObjectEx API for ADSI data bind
        /// </summary>
        /// <param name="strAdsPath">Path need to be declared</param>
        /// <param name="strUserName">User Name</param>
        /// <param name="strPassword">Password</param>
        /// <param name="objBindedObjectReference"></param>
        /// <returns></returns>
        public static bool ADsOpenObjectEx(string strAdsPath, string strUserName, string strPassword, ref object objBindedObjectReference)
        {
            bool result;
            try
            {
                result = true;

                // A null, empty or whitespace-only user name binds with the caller's own
                // credentials through GetObject. Any other name goes through the LDAP provider's
                // OpenDSObject with the given user name, password and a flags value of 1.
                if(string.IsNullOrWhiteSpace(strUserName))
                {
                    objBindedObjectReference = Interaction.GetObject(strAdsPath);
                }
                else
                {
                    object ADSI = Interaction.GetObject("LDAP:");
                    objBindedObjectReference = NewLateBinding.LateGet(ADSI, null, "OpenDSObject", new object[] { strAdsPath, strUserName, strPassword, 1 }, null, null, null);
                }

                return result;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // The by-ref object is not reset on failure, so callers such as
                // GetNamingContextDistinguishedName read it only after true is returned.
                result = false;
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "ADsOpenObjectEx");
                ProjectData.ClearProjectError();
                return result;
            }
        }

        /// <summary>
        /// Open AD Directory Entry Object 
        /// </summary>
        /// <param name="ADsPath">Path need to be declared</param>
        /// <param name="strUserName">User Name</param>
        /// <param name="strPassword">Password</param>
        /// <param name="AuthenticationMode"></param>
        /// <param name="objDirectoryEntry"></param>
        /// <returns></returns>
        public static bool OpenDirectoryEntryObject(string ADsPath, string strUserName, string strPassword, AuthenticationTypes AuthenticationMode, ref DirectoryEntry objDirectoryEntry)
        {
            // An empty or null path returns false without logging and without touching
            // objDirectoryEntry.
            bool result = false;
            try
            {
                if (!String.IsNullOrEmpty(ADsPath))
                {
                    // CompareString treats null as an empty string, so a null or empty user name
                    // opens the entry without explicit credentials. Unlike in ADsOpenObjectEx, a
                    // whitespace-only name is passed on as a credential.
                    if (Operators.CompareString(strUserName, "", false) == 0)
                    {
                        // Constructing a DirectoryEntry does not contact the directory, so true
                        // here does not prove that the path or the credentials work. Errors
                        // surface only when the entry is first used.
                        objDirectoryEntry = new DirectoryEntry(ADsPath);
                    }
                    else
                    {
                        objDirectoryEntry = new DirectoryEntry(ADsPath, strUserName, strPassword, AuthenticationMode);
                    }
                    result = true;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // The log text names the path and the user name but not the password.
                string strLogDesc = string.Format("OpenDirectoryEntryObject  Binding to the object path '{0}' using credential '{1}'", ADsPath, strUserName, "'");
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, strLogDesc);
                result = false;
                ProjectData.ClearProjectError();
            }
            return result;
        }

        /// <summary>
        /// OpenDirectorySearcher - This function Opens a directory search to retrieve the objects
        /// </summary>
        /// <param name="objDirectoryEntry">DirectoryEntry for Active Directory</param>
        /// <param name="SearchScopeMode"> SearchScope value</param>
        /// <param name="PropertiesToLoad">Properties list to include in the search results</param>
        /// <param name="FilterString">Filter string to use when doing the search</param>
        /// <param name="objDirectorySearcher"></param>
        /// <returns></returns>
        public static bool OpenDirectorySearcher(DirectoryEntry objDirectoryEntry, SearchScope SearchScopeMode, string[] PropertiesToLoad, string FilterString, ref DirectorySearcher objDirectorySearcher)
        {
            try
            {
                // The by-ref searcher is assigned before it is configured, so it is already set
                // even when a later step throws and false is returned.
                objDirectorySearcher = new DirectorySearcher(objDirectoryEntry);
                DirectorySearcher searcher = objDirectorySearcher;
                searcher.SearchScope = SearchScopeMode;
                int _i = 0;
                // A null list leaves PropertiesToLoad empty, and the search then returns all
                // attributes of each result.
                if (PropertiesToLoad != null)
                {
                    int _len = PropertiesToLoad.Length;
                    while (_i < _len)
                    {
                        searcher.PropertiesToLoad.Add(PropertiesToLoad[_i]);
                        _i += 1;
                    }
                }

                // A non-zero PageSize makes the search paged. Results larger than the server's
                // size limit arrive in pages of up to 1000 entries, and the server may spend at
                // most 10 seconds on each page.
                searcher.PageSize = 1000;
                searcher.Filter = FilterString;
                searcher.ServerPageTimeLimit = System.TimeSpan.FromSeconds(10);

                // Only configuration happens here; no query is sent until the caller runs the
                // searcher.
                return true;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "OpenDirectorySearcher");
                ProjectData.ClearProjectError();
                return false;
            }

        }

        /// <summary>
        /// Enumerates the domain controllers, servers and workstations of a domain that respond to ping
        /// </summary>
        /// <param name="strDomainName">Domain name</param>
        /// <param name="UserName">User name</param>
        /// <param name="Password">Password</param>
        /// <param name="IsLocalBinding">Local Binding</param>
        /// <param name="DC"></param>
        /// <param name="Servers"></param>
        /// <param name="Computers"></param>
        /// <returns></returns>
        public static Dictionary<string, string> EnumerateComputersFromDomain(string strDomainName,string UserName, string Password, bool IsLocalBinding, bool DC, bool Servers, bool Computers)
        {
            // Keys are the host names returned by FindObjectsFromAD, and values are "DC",
            // "WorkStation" or "Server". The dictionary is also returned after an outer failure,
            // holding whatever was added before it.
            var result = default(Dictionary<string, string>);  
            string[] strDCList;
            string[] strServerList;
            string[] strWorkstationList;
            var strPDCName = string.Empty;
            strDCList = null;
            strServerList = null;
            strWorkstationList = null;
            ParallelOptions options=new ParallelOptions();
            result = new Dictionary<string, string>();
            try
            {
                processupdater.OnProcessStatusUpdate("Binding to domain:" + Strings.Space(1) + strDomainName);
                bool pdcFlag = false;
                // The PDC name becomes the server that every LDAP query below is sent to.
                strPDCName = mGlob.GetPDCName(strDomainName, ref pdcFlag);
                // Cancellation is checked only here, before the searches; no later check stops the
                // searches or pings.
                if (!isCancelled)
                {
                    // Remote binding passes the caller's credentials and needs a PDC name. If the
                    // name is empty, no query runs and the result stays empty.
                    if (!IsLocalBinding)
                    {
                        if (!string.IsNullOrEmpty(strPDCName))
                        {
                            if (!string.IsNullOrEmpty(strPDCName))
                                strPDCName = strPDCName.Replace("\\\\", "").Trim();
                            try
                            {
                                if (DC)
                                {
                                    // The three filters split computer objects with a bitwise-AND
                                    // match on bit 8192 of userAccountControl. This filter keeps
                                    // objects with the bit set. The workstation filter keeps
                                    // objects without it whose operatingSystem lacks "server", and
                                    // the server filter keeps objects without it whose
                                    // operatingSystem contains "server".
                                    strDCList = FindObjectsFromAD(strPDCName, UserName, Password, "(&(objectCategory=computer)(userAccountControl:1.2.840.113556.1.4.803:=8192))");
                                }
                                if (Computers)
                                {
                                    strWorkstationList = FindObjectsFromAD(strPDCName, UserName, Password, "(&(objectCategory=computer)(!(operatingSystem=*server*))(!(userAccountControl:1.2.840.113556.1.4.803:=8192)))");
                                }
                                if (Servers)
                                {
                                    strServerList = FindObjectsFromAD(strPDCName, UserName, Password, "(&(objectCategory=computer)(operatingSystem=*server*)(!(userAccountControl:1.2.840.113556.1.4.803:=8192)))");
                                }
                            }
                            catch (Exception ex)
                            {
                                // A failing search skips the remaining searches in this block, but
                                // lists that were already filled are still pinged below.
                                ProjectData.SetProjectError(ex);
                                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "Get DomianControllers for: " + strPDCName);
                                ProjectData.ClearProjectError();
                            }

                        }
                    }
                    else
                    {
                        // Local binding runs the same three searches with empty credentials and,
                        // unlike the remote branch, runs them even when no PDC name was found.
                        if (!string.IsNullOrEmpty(strPDCName))
                            strPDCName = strPDCName.Replace("\\\\", "").Trim();
                        try
                        {
                            if (DC)
                            {
                                strDCList = FindObjectsFromAD(strPDCName, "", "", "(&(objectCategory=computer)(userAccountControl:1.2.840.113556.1.4.803:=8192))");
                            }
                            if (Computers)
                            {
                                strWorkstationList = FindObjectsFromAD(strPDCName, "", "", "(&(objectCategory=computer)(!(operatingSystem=*server*))(!(userAccountControl:1.2.840.113556.1.4.803:=8192)))");
                            }
                            if (Servers)
                            {
                                strServerList = FindObjectsFromAD(strPDCName, "", "", "(&(objectCategory=computer)(operatingSystem=*server*)(!(userAccountControl:1.2.840.113556.1.4.803:=8192)))");
                            }
                        }
                        catch (Exception ex)
                        {
                            ProjectData.SetProjectError(ex);
                            mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "Get DomianControllers for: " + strPDCName);
                            ProjectData.ClearProjectError();
                        }
                    }

                    // Each list is pinged in parallel on up to one thread per processor. The lists
                    // run one after another: domain controllers first, then workstations, then
                    // servers.
                    options.MaxDegreeOfParallelism = System.Environment.ProcessorCount;

                    if (strDCList != null)
                    {
                         // A host that does not answer the ping is dropped without logging; only
                         // an exception from the ping or from Add is logged, and that host is
                         // skipped.
                         Parallel.ForEach(strDCList, options, strDC =>
                        {
                            try
                            {
                                if (new Microsoft.VisualBasic.Devices.Network().Ping(strDC))
                                {
                                    // Dictionary is not safe for concurrent writes, so each Add is
                                    // made under a lock on the result itself.
                                    lock (result)
                                    {
                                        result.Add(strDC, "DC");
                                    }
                                }
                               
                            }
                            catch (Exception e)
                            {
                                mGlob.WriteToLog(0, "" + "\"" + strDC + "\" is skipped because it is no longer available in network." + "", MODULE_NAME, "EnumerateComputersFromDomain for domain=" + strDomainName + "");
                            }
                           
                        });
                    }
                    if (strWorkstationList != null)
                    {
                        Parallel.ForEach(strWorkstationList, options, strWorkstation =>
                         {
                             try {   
                            if (new Microsoft.VisualBasic.Devices.Network().Ping(strWorkstation))
                            {
                                lock (result)
                                {
                                    result.Add(strWorkstation, "WorkStation");
                                }
                            }
                        }
                        catch (Exception e)
                        {
                            mGlob.WriteToLog(0, "" + "\"" + strWorkstation + "\" is skipped because it is no longer available in network." + "", MODULE_NAME, "EnumerateComputersFromDomain for domain=" + strDomainName + "");
                        }

});

                       
                    }
                    if (strServerList != null)
                    {
                        Parallel.ForEach(strServerList, options, strServer =>
                         {
                             try
                             {
                                 if (new Microsoft.VisualBasic.Devices.Network().Ping(strServer))
                                 {
                                     lock (result)
                                     {
                                         // A name that is already a key from an earlier list is
                                         // not added again: Add throws, and the catch logs the
                                         // host and skips it.
                                         result.Add(strServer, "Server");
                                     }
                                 }
                             }
                             catch (Exception e)
                             {
                                 mGlob.WriteToLog(0, "" + "\"" + strServer + "\" is skipped because it is no longer available in network." + "", MODULE_NAME, "EnumerateComputersFromDomain for domain=" + strDomainName + "");
                             }


                         });
                       
                    }
                }
                return result;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "EnumerateComputersFromDomain for domain=" + strDomainName + "");
                ProjectData.ClearProjectError();
                return result;
            }
            finally
            {
                strDCList = null;
                strServerList = null;
                strWorkstationList = null;
            }
        }

       

        /// <summary>
        /// Connects to root\cimv2 on strHostName and reads Win32_ComputerSystem. When DomainRole is
        /// 0 or 2, it copies the Workgroup value into strForestName and returns true. Every
        /// failure, including a failed connection, is logged and returns false, so false does not
        /// separate a domain member from an unreachable host.
        /// </summary>
        public static bool IsWorkGroupMachine(string strHostName, string strUserName, string strPassword, ref string strForestName)
        {
            try
            {
                var options = new ConnectionOptions();
                ManagementScope scope = null;
                options.Username = strUserName;
                options.Password = strPassword;
                options.EnablePrivileges = true;
                // PacketPrivacy encrypts the WMI traffic, and Impersonate lets the provider act as
                // the supplied user.
                options.Authentication = AuthenticationLevel.PacketPrivacy;
                options.Impersonation = ImpersonationLevel.Impersonate;
                // The name comparison is case-sensitive, so only an exact match takes the local
                // path, which uses none of the connection options. Any other spelling connects as
                // a remote host with the given credentials.
                if (Operators.CompareString(strHostName, System.Environment.MachineName, false) == 0)
                {
                    scope = new ManagementScope("\\\\.\\root\\cimv2");
                }
                else
                {
                    var objectPath = new ManagementPath("\\\\" + strHostName + "\\root\\cimv2");
                    scope = new ManagementScope(objectPath, options);
                }
                scope.Connect();
                var query = new System.Management.ObjectQuery("SELECT * FROM Win32_ComputerSystem");
                var searcher = new ManagementObjectSearcher(scope, query);
                ManagementObjectCollection queryCollection = searcher.Get();
                try
                {
                    // Only the first instance is inspected because both branches return. An empty
                    // collection falls through to false.
                    foreach (var m in queryCollection)
                    {
                        if ((Operators.ConditionalCompareObjectEqual(m["DomainRole"], 0, false) || Operators.ConditionalCompareObjectEqual(m["DomainRole"], 2, false)))
                        {
                            // strForestName is written only on this true path; otherwise the
                            // caller's value is left unchanged.
                            strForestName = Conversions.ToString(m["Workgroup"]);

                            return true;
                        }

                        return false;
                    }

                    return false;
                }
                finally
                {
                    // The finally block disposes the collection even when the method returns early
                    // from inside the loop.
                    if (queryCollection != null)
                        queryCollection.Dispose();
                }

                
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, ex.Message, MODULE_NAME, "IsWorkGroup");
                ProjectData.ClearProjectError();
                return false;
            }
            
        }



        /// <summary>
        /// Sends one ICMP echo with a 2000 ms timeout, an 11-byte ASCII payload and DontFragment
        /// set. The reply's IPStatus goes back through replyStatus as a number, for example 0 for
        /// Success.
        /// </summary>
        public static bool IsHostPinging(string strHostName,ref long replyStatus)
        {
            
            Ping ping = new Ping();
            PingOptions options = new PingOptions();
            var data = System.Text.Encoding.ASCII.GetBytes("Data Buffer");
            PingReply reply = null;
            bool success = false;
            try
            {
                options.DontFragment = true;
                reply = ping.Send(strHostName, 2000, data, options);

                // A timeout is not an exception but a reply whose status is not Success, so the
                // method returns false with that status recorded.
                if (reply.Status == IPStatus.Success)
                {
                    success = true;
                }
                replyStatus = (long)reply.Status;
                return success;
            }
            catch (Exception ex)
            {
                // When Send throws, for instance on a name that cannot be resolved, replyStatus
                // keeps the caller's value and false is returned.
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, strHostName + Strings.Space(3) + Information.Err().Description, MODULE_NAME, "IsHostPinging");
                ProjectData.ClearProjectError();
                return success;
            }
            finally
            {
                ping = null;
                options = null;
            }
        }
        /// <summary>
        /// Signature for a callback that receives a DataGridView and the values for one row.
        /// </summary>
        public delegate void AddGridViewRowCallBack(System.Windows.Forms.DataGridView ContentGrid, object[] values);
    }
}
