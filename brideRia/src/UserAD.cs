/*
 * Reads user accounts from a directory over System.DirectoryServices and turns each one into a
 * UserAD record. GetADUsers binds to the path in Globals.AppParams.ICAMUsersADName, runs the
 * filter in Globals.AppParams.ICAMUsersADFilter, and loads nine attributes per result. It maps
 * every result that has a displayname into a new UserAD. Missing attributes become an empty
 * string, or Guid.Empty for the Guid. Only the first value of each attribute is kept.
 */
using System;
using System.Collections.Generic;
using System.DirectoryServices;
namespace brideRia
{
    class UserAD
    {
        /// <summary>
        /// Guid.Empty when the search result carries no objectguid.
        /// </summary>
        public Guid Guid
        {
            get;
            set;
        }

        public string NameUser
        {
            get;
            set;
        }
        public string SamAcccountName
        {
            get;
            set;
        }
        public string DisplayName
        {
            get;
            set;
        }

        public string Division
        {
            get;
            set;
        }

        public string Department
        {
            get;
            set;
        }

        public string St
        {
            get;
            set;
        }

       

        public string DepartmentNumber
        {
            get;
            set;
        }

        public string EmployeeNumber
        {
            get;
            set;
        }

        /// <summary>
        /// GetADUsers never assigns this, so it stays false unless a caller sets it.
        /// </summary>
        public bool HasGuid
        {
            get;
            set;
        }

        /// <summary>
        /// GetADUsers never assigns this either; it defaults to false.
        /// </summary>
        public bool HasChecked
        {
            get;
            set;
        }


        public List<UserAD> GetADUsers()
        {

            try
            {
                List<UserAD> lstUsers = new List<UserAD>();
                using DirectoryEntry dirEntry = new DirectoryEntry(Globals.AppParams.ICAMUsersADName);
                dirEntry.AuthenticationType = AuthenticationTypes.None;
                using DirectorySearcher dirSearch = new DirectorySearcher(dirEntry);
                dirSearch.Filter = Globals.AppParams.ICAMUsersADFilter;
                // Only the attributes listed here come back in each result. A new UserAD field
                // needs an entry here as well as a mapping below.
                dirSearch.PropertiesToLoad.Add("objectguid");
                dirSearch.PropertiesToLoad.Add("name");
                dirSearch.PropertiesToLoad.Add("samaccountname");
                dirSearch.PropertiesToLoad.Add("displayname");
                dirSearch.PropertiesToLoad.Add("division");
                dirSearch.PropertiesToLoad.Add("department");
                dirSearch.PropertiesToLoad.Add("st");
                dirSearch.PropertiesToLoad.Add("departmentNumber");
                dirSearch.PropertiesToLoad.Add("employeeNumber");
                using SearchResultCollection src = dirSearch.FindAll();
                if (src != null)
                {
                    for (int index = 0; index < src.Count; index++)
                    {
                        SearchResult sr = src[index];
                        // Results without a displayname are skipped entirely, so the returned list
                        // can be shorter than src.Count.
                        if (sr.Properties.Contains("displayname") == true)
                        {
                            UserAD adUser = new UserAD();

                            // The value comes from the NativeGuid string of the entry fetched by
                            // GetDirectoryEntry, not from the loaded objectguid bytes. If
                            // Guid.Parse rejects that string, the FormatException ends the whole
                            // call.
                            if (sr.Properties.Contains("objectguid"))
                                adUser.Guid = Guid.Parse(sr.GetDirectoryEntry().NativeGuid);
                            else
                                adUser.Guid = Guid.Empty;

                            // Multi-valued attributes keep only element 0; any later values are
                            // dropped.
                            if (sr.Properties.Contains("name"))
                                adUser.NameUser = (String)sr.Properties["name"][0];
                            else
                                adUser.NameUser = "";

                            if (sr.Properties.Contains("samaccountname"))
                                adUser.SamAcccountName = (String)sr.Properties["samaccountname"][0];
                            else
                                adUser.SamAcccountName = "";

                            if (sr.Properties.Contains("displayname"))
                                adUser.DisplayName = (String)sr.Properties["displayname"][0];
                            else
                                adUser.DisplayName = "";

                            if (sr.Properties.Contains("division"))
                                adUser.Division = (String)sr.Properties["division"][0];
                            else
                                adUser.Division = "";

                            if (sr.Properties.Contains("department"))
                                adUser.Department = (String)sr.Properties["department"][0];
                            else
                                adUser.Department = "";

                            if (sr.Properties.Contains("st"))
                                adUser.St = (String)sr.Properties["st"][0];
                            else
                                adUser.St = "";

                            if (sr.Properties.Contains("departmentnumber"))
                            {
                                try
                                {
                                    // Keeps the text before the first hyphen, so "1234-Sales"
                                    // becomes "1234". With no hyphen, IndexOf returns -1 and
                                    // Substring throws, and the catch below stores the whole value
                                    // instead.
                                    adUser.DepartmentNumber = ((String)sr.Properties["departmentnumber"][0]).Substring(0, ((String)sr.Properties["departmentnumber"][0]).IndexOf("-"));
                                }
                                catch
                                {
                                    adUser.DepartmentNumber = (String)sr.Properties["departmentnumber"][0];
                                }
                            }
                            else
                                adUser.DepartmentNumber = "";

                            if (sr.Properties.Contains("employeenumber"))
                                adUser.EmployeeNumber = (String)sr.Properties["employeenumber"][0];
                            else
                                adUser.EmployeeNumber = "";

                            lstUsers.Add(adUser);
                        }
                    }
                }

                // An empty list is returned when nothing matches the filter.
                return lstUsers;
            }
            catch (Exception)
            {
                // The bare throw keeps the original stack trace, so bind, search and parse errors
                // all reach the caller unchanged.
                throw;
            }
        }

    }
}
