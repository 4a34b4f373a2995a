/*
 * Wraps System.DirectoryServices calls for browsing an Active Directory tree. It binds entries
 * from paths, runs paged searches and turns each result into an ADNode or ADObject. The category,
 * disabled state, group type and display strings on those records are worked out here. The static
 * UserName and Password are read whenever an entry is created, so they apply to every caller and
 * must be set before a search starts. Searches get their root from GetDirectoryEntryFromPath,
 * filter by ADObjectCategory, then pass each result through GetObjectCategory and
 * ProperlyFormatted. Many lookups swallow errors and return false, null, an empty string or an
 * error message, while cancellation and search failures propagate.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.ActiveDirectory;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using Microsoft.VisualBasic;

namespace ActiveDirectory
{
    /// <summary>
    /// Class that contains generic functions that are used in ADProvider functions
    /// </summary>
    public static class ADProvider
    {
        /// <summary>
        /// When UserName is non-empty, GetDirectoryEntryFromPath, GetADNodeFromPath,
        /// GetSchemaProperties and ADObjectExist bind with this pair. Helpers such as GetRootDSE,
        /// GetUsedAttributes and the AttributeValues methods bind as the current process identity
        /// instead. The values are read when an entry is created, so a change affects only entries
        /// made afterwards.
        /// </summary>
        public static string UserName { get; set; }
        public static string Password { get; set; }
        
        public static int SslPort { get; set; }
        
        public static bool UseSsl { get; set; }

        /// <summary>
        /// Users only: computer objects are of class user too.
        /// </summary>
        private const string UsersFilter = "(&(objectClass=user)(!(objectClass=computer)))";

        #region Helpers

        /// <summary>
        /// Returns true if the specified DirectoryEntry object represents a locked AD user account.
        /// </summary>
        /// <param name="entry"></param>
        /// <returns></returns>
        public static bool IsAccountLocked(DirectoryEntry entry)
        {
            bool isLocked = false;

            try
            {
                // The computed attribute is not in the normal property cache, so it has to be
                // requested by name with RefreshCache before it can be read. A bind error, or an
                // absent value that fails the int cast, ends in the catch, and the account is
                // reported as not locked.
                entry.RefreshCache(new string[] { "msDS-User-Account-Control-Computed" });

                isLocked = IsAccountLocked((int)entry.Properties["msDS-User-Account-Control-Computed"].Value);
            }
            catch (Exception)
            {
                // ignore
            }

            return isLocked;
        }
        
        public static bool IsAccountLocked(SearchResult entry)
        {
            bool isLocked = false;

            try
            {
                // The computed attribute is refreshed on the result's DirectoryEntry and read
                // from that entry, whether or not the search loaded it.
                DirectoryEntry directoryEntry = entry.GetDirectoryEntry();
                directoryEntry.RefreshCache(new string[] { "msDS-User-Account-Control-Computed" });

                // Each call binds its own DirectoryEntry for the result, so checking many search
                // results costs one extra server round trip per result.
                isLocked = IsAccountLocked((int)directoryEntry.Properties["msDS-User-Account-Control-Computed"].Value);
            }
            catch (Exception)
            {
                // ignore
            }

            return isLocked;
        }

        // http://technet.microsoft.com/en-us/library/cc961833.aspx
        private static bool IsAccountLocked(int userAccountControl)
        {
            bool isLocked = false;

            try
            {
                // Only the bit with value 16 (0x10) is tested, regardless of the other bits. For
                // example 0x10 and 0x210 give true, and 0x200 gives false.
                if ((userAccountControl & 16) == 16)
                {
                    isLocked = true;
                }
            }
            catch (Exception)
            {
                // ignore
            }

            return isLocked;

        }
        
        /// <summary>
        /// Returns true if the specified DirectoryEntry object represents a disabled
        /// computer or user account.
        /// </summary>
        public static bool IsObjectDisabled(System.DirectoryServices.DirectoryEntry entry)
        {
            bool isObjectDisabled = false;

            try
            {
                // Reads the first userAccountControl value and casts it to the flags enum. When
                // the attribute is not in the cache, indexing [0] throws, the exception is
                // swallowed and the object counts as enabled.
                isObjectDisabled = IsObjectDisabled(
                                         (UserAccountControlFlags)entry.Properties["userAccountControl"][0]);
               }
            catch (Exception)
            {
                // ignore
            }

            return isObjectDisabled;
        }

        public static bool IsObjectDisabled(System.DirectoryServices.SearchResult entry)
        {
            bool isObjectDisabled = false;

            try
            {
                // A SearchResult holds only the attributes its search loaded. GetGroupMembership
                // and GetUserGroupMembership do not load userAccountControl, so objects from those
                // searches always come back here as not disabled.
                isObjectDisabled = IsObjectDisabled(
                                         (UserAccountControlFlags)entry.Properties["userAccountControl"][0]);
            }
            catch (Exception)
            {
                // ignore
            }

            return isObjectDisabled;
        }

        private static bool IsObjectDisabled(UserAccountControlFlags userAccountControl)
        {
            bool isObjectDisabled = false; 

            try
            {
                // ACCOUNTDISABLE is tested as a single bit, so any other flags set alongside it do
                // not change the answer.
                if ((userAccountControl & UserAccountControlFlags.ACCOUNTDISABLE) == UserAccountControlFlags.ACCOUNTDISABLE)
                {
                    isObjectDisabled = true;
                }
            }
            catch (Exception)
            {
                // ignore
            }

            return isObjectDisabled;
        }

        /// <summary>
        /// Returns a bitmap that contains the Thumbnail photo of the DirectoryEntry object
        /// as long as the thumbnail photo attribute has a byte[] value with length > 0
        /// </summary>
        /// <param name="entry"></param>
        public static Image GetThumbNailPhoto(SearchResult entry)
        {
            Image thumbNailPhoto = null;

            try
            {
                // The first thumbnailPhoto value must be a byte array. An absent attribute, a
                // value of another type, or bytes that Image.FromStream cannot decode all end in
                // the catch, and null is returned.
                byte[] photo = (byte[])entry.Properties["thumbnailPhoto"][0];

                // Image.FromStream expects its stream to stay open for the image's lifetime, so
                // the stream is left to the image.
                MemoryStream ms = new MemoryStream(photo);
                thumbNailPhoto = Image.FromStream(ms);
            }
            catch (Exception)
            {
                // ignore
            }

            return thumbNailPhoto;

        }

        public static Image GetThumbNailPhoto(DirectoryEntry entry)
        {
            Image thumbNailPhoto = null;

            try
            {
                byte[] photo = (byte[])entry.Properties["thumbnailPhoto"][0];

                // Same as the SearchResult overload: the stream is left open for the lifetime of
                // the returned image.
                MemoryStream ms = new MemoryStream(photo);
                thumbNailPhoto = Image.FromStream(ms);
            }
            catch (Exception)
            {
                // ignore
            }

            return thumbNailPhoto;

        }


        #endregion

        #region Data Conversion

        /// <summary>
        /// Takes in any random object and will return the object formatted in a way that makes sense.
        /// Eventually it will return a string because
        /// 1) Everything should castable to a string
        /// 2) I am lazy with datatypes.
        /// </summary>
        /// <param name="someObj"></param>
        /// <returns></returns>
        public static string ProperlyFormatted(object someObj)
        {
            try
            {
                // Chooses a format from the runtime type of the value. A null value gives "No
                // Data", while an empty string gives "NO DATA". An exception in any branch is
                // caught below, and its message is returned as the text instead of being thrown.
                if (someObj != null)
                {
                    if (someObj is ulong)
                    {
                        // A ulong is shown as a size through ConvertBytes. A value above
                        // long.MaxValue makes Convert.ToInt64 throw OverflowException, so the
                        // overflow message is what the caller gets.
                        return ConvertBytes(Convert.ToInt64(someObj));
                    }
                    else if (someObj is string)
                    {
                        if (!String.IsNullOrEmpty((string)someObj))
                        {
                            // The DMTF date format is basically fixed-length. You can locate the 
                            // decimal (actually, period) by looking at position 14, and you can 
                            // locate the sign for the UTC offset by looking at position 21
                            if (Strings.InStr((string)someObj, ".", CompareMethod.Binary) == 15 && Strings.InStr((string)someObj, "-", CompareMethod.Binary) == 22)
                            {
                                // ToDateTime throws ArgumentOutOfRangeException unless the string
                                // is exactly 25 characters with numeric fields. That exception is
                                // caught below and its message becomes the result. The DateTime
                                // text follows the current culture.
                                return ToDateTime((string)someObj).ToString();
                            }
                            else
                            {
                                return (string)someObj;
                            }
                        }
                        else
                        {
                            return "NO DATA";
                        }
                    }
                    else if (someObj is byte[])
                    {
                        var byteVals = (byte[])someObj;
                        string returnStr = "";
                        // Byte arrays are classified by length alone. 16 bytes are read as a GUID,
                        // and 28 bytes as a SID: 8 header bytes plus five 4-byte sub-authorities.
                        // Any other length becomes uppercase hex, so a 16-byte value that is not a
                        // GUID still prints as one.
                        if (byteVals.Length == 16)
                        {
                            returnStr = (new Guid((byte[])someObj)).ToString();
                        }
                        else if (byteVals.Length == 28)
                        {
                            returnStr = ConvertByteToStringSid((byte[])someObj);
                        }
                        else
                        {
                            returnStr = ByteArrayToString((byte[])someObj);
                        }
                        return returnStr;
                    }
                    else if (someObj.GetType().ToString() == "System.__ComObject")
                    {
                        ActiveDs.IADsLargeInteger LargeInt = (ActiveDs.IADsLargeInteger)someObj;
                        System.Int64 lngValue = 0;
                        // The low part is a signed 32-bit value that holds the low 32 bits, so it
                        // is added as unsigned.
                        lngValue = ((System.Int64)(LargeInt.HighPart) << 32) + (uint)LargeInt.LowPart;
                        // For example, HighPart 1 with LowPart -1 gives (1 << 32) + 4294967295 =
                        // 8589934591. FromFileTime reads the number as a Windows file time and
                        // converts it to local time.
                        System.DateTime myDate = System.DateTime.FromFileTime(lngValue);
                        return myDate.ToShortDateString() + " " + myDate.ToShortTimeString();
                    }
                    else if (someObj.GetType().ToString() == "System.Int64")
                    {
                        // Only the exact text of long.MaxValue is shown as "Never expires". Any
                        // other Int64 is treated as a file time, and a negative one makes
                        // FromFileTime throw, so its message is returned.
                        if (someObj.ToString() == "9223372036854775807")
                        {
                            return "Never expires";
                        }
                        System.DateTime myDate = System.DateTime.FromFileTime((long)someObj);
                        return myDate.ToShortDateString() + " " + myDate.ToShortTimeString();
                    }
                    else 
                    {
                        // Other types, such as int or bool, go through Convert.ChangeType using
                        // their own string conversion. A type that cannot be converted throws, and
                        // the message is returned.
                        return (string)Convert.ChangeType(someObj, typeof(string));
                    }
                }
                else
                {
                    return "No Data";
                }
            }
            catch (Exception ex)
            {
                return ex.Message;
            }

        }
        
        public static string ByteArrayToString(Byte[] arrInput)
        {
            int i;
            // Each byte becomes two uppercase hex digits with no separators: {0x0A, 0xFF} gives
            // "0AFF", and an empty array gives "". A null array throws when the capacity is read.
            StringBuilder sOutput = new StringBuilder(arrInput.Length);
            for (i = 0; i <= arrInput.Length - 1; i++)
            {
                sOutput.Append(arrInput[i].ToString("X2"));
            }

            return sOutput.ToString();
        }

        public static string ConvertBytes(Int64 Bytes)
        {
            // The division keeps fractions: 1,610,612,736 bytes shows as "1.50 GB".
            if (Bytes >= 1073741824)
            {
                return Strings.Format(Bytes / 1024D / 1024 / 1024, "#0.00") + " GB";
            }
            else if (Bytes >= 1048576)
            {
                return Strings.Format(Bytes / 1024D / 1024, "#0.00") + " MB";
            }
            else if (Bytes >= 1024)
            {
                return Strings.Format(Bytes / 1024D, "#0.00") + " KB";
            }
            else if (Bytes > 0 & Bytes < 1024)
            {
                // Below 1024 the count is printed whole, so 512 gives "512 Bytes". Zero and
                // negative sizes fall through to "0 Bytes".
                return Conversion.Fix(Bytes) + " Bytes";
            }
            else
            {
                return "0 Bytes";
            }
        }

        /// <summary>
        /// Takes in a date formatted in the DSML format "yyyyMMddHHmmss.0z" and returns a proper DateTime object
        /// </summary>
        /// <param name="dmtfDate"></param>
        public static DateTime ToDateTime(string dmtfDate)
        {
            // Every field starts at the matching part of DateTime.MinValue (year 1, month 1, day
            // 1, midnight). A field written as asterisks, meaning unspecified, keeps that default.
            int year = DateTime.MinValue.Year;
            int month = DateTime.MinValue.Month;
            int day = DateTime.MinValue.Day;
            int hour = DateTime.MinValue.Hour;
            int minute = DateTime.MinValue.Minute;
            int second = DateTime.MinValue.Second;
            long ticks = 0;
            string dmtf = dmtfDate;
            DateTime datetime = System.DateTime.MinValue;
            string tempString = String.Empty;
            // Null, empty and any length other than 25 all throw the same exception. The layout is
            // yyyyMMddHHmmss, then '.', six fraction digits, a sign and three offset digits: 14 +
            // 1 + 6 + 1 + 3 = 25.
            if (dmtf == null)
            {
                throw new ArgumentOutOfRangeException();
            }
            else if (dmtf.Length == 0)
            {
                throw new ArgumentOutOfRangeException();
            }
            else if (dmtf.Length != 25)
            {
                throw new ArgumentOutOfRangeException();
            }

            try
            {
                // Fields are cut at fixed offsets: year 0-3, month 4-5, day 6-7, hour 8-9, minute
                // 10-11 and second 12-13, with the '.' at 14 skipped. A non-numeric field makes
                // Parse throw, and the catch below turns that into ArgumentOutOfRangeException.
                tempString = dmtf.Substring(0, 4);
                if ("****" != tempString)
                {
                    year = int.Parse(tempString);
                }
                tempString = dmtf.Substring(4, 2);
                if ("**" != tempString)
                {
                    month = int.Parse(tempString);
                }
                tempString = dmtf.Substring(6, 2);
                if ("**" != tempString)
                {
                    day = int.Parse(tempString);
                }
 
                tempString = dmtf.Substring(8, 2);
                if ("**" != tempString)
                {
                    hour = int.Parse(tempString);
                }
                tempString = dmtf.Substring(10, 2);
                if ("**" != tempString)
                {
                    minute = int.Parse(tempString);
                }
                tempString = dmtf.Substring(12, 2);
                if ("**" != tempString)
                {
                    second = int.Parse(tempString);
                }
                // The six digits at 15-20 are microseconds, and one microsecond is 10 ticks. So
                // "500000" becomes 5,000,000 ticks, half a second, which is added after the
                // DateTime is built.
                tempString = dmtf.Substring(15, 6);
                if ("******" != tempString)
                {
                    ticks = (long.Parse(tempString) * 10L);
                }

                // A negative value can come only from a sign inside a field, because Parse accepts
                // a leading sign. Values out of range, such as month 13, are not tested here. They
                // make the DateTime constructor below throw its own ArgumentOutOfRangeException,
                // outside this try.
                if (year < 0 || month < 0 || day < 0 || hour < 0 || minute < 0 || minute < 0 || second < 0 || ticks < 0)
                {
                    throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception)
            {
                throw new ArgumentOutOfRangeException();
            }

            datetime = new DateTime(year, month, day, hour, minute, second, 0);
            datetime = datetime.AddTicks(ticks);
            // The local offset is taken for the unshifted value. There are 600,000,000 ticks in a
            // minute, so a local zone one hour ahead of UTC gives 60.
            TimeSpan tickOffset = TimeZone.CurrentTimeZone.GetUtcOffset(datetime);
            Int32 OffsetMinutes = 0;
            long LocalOffsetMinutes = 0;
            long CurrentOffsetMinutes = tickOffset.Ticks / 600000000L;
            tempString = dmtf.Substring(22, 3);

            // Unless positions 22-24 are "***", the four characters from 21 (sign plus three
            // digits) are parsed as minutes from UTC, so "-300" gives -300. The time moves by the
            // local offset minus that value. With local +60 and string -300 it moves forward 360
            // minutes, into local time. With asterisks the value is returned unshifted.
            if (tempString != "***")
            {
                tempString = dmtf.Substring(21, 4);
                try
                {
                    OffsetMinutes = Int32.Parse(tempString);
                }
                catch (Exception)
                {
                    throw new ArgumentOutOfRangeException();
                }
                LocalOffsetMinutes = CurrentOffsetMinutes - OffsetMinutes;
                datetime = datetime.AddMinutes(LocalOffsetMinutes);
            }
            return datetime;
        }

        /// <summary>
        /// Takes a AD path and simply adds LDAP:// prefix
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static string FormatPathWithLDAP(string path)
        {
            path = path.ToUpper().Contains("LDAP://") ? path : "LDAP://" + path;
            return path;
        }

        #endregion

        #region DirectoryEntry Functions

        /// <summary>
        /// Creates a DirectoryEntry object from a string path
        /// </summary>
        /// <param name="path">Full LDAP path of the object - ex. LDAP://cn=user,o=company</param>
        /// <returns>DirectoryEntry</returns>
        public static DirectoryEntry GetDirectoryEntryFromPath(string path)
        {
            DirectoryEntry de;
            // With a user name set, the entry uses those credentials with Secure authentication;
            // otherwise it uses the current process identity. Creating a DirectoryEntry does not
            // contact the server, so a bad path or password shows up only on first use, such as
            // FindAll.
            if (!String.IsNullOrEmpty(ADProvider.UserName))
            {
                try
                {
                    de = new DirectoryEntry(FormatPathWithLDAP(path), ADProvider.UserName,
                        ADProvider.Password, AuthenticationTypes.Secure);
                }
                catch (Exception)
                {
                    throw;
                }
            }
            else
            {
                try
                {
                    de = new DirectoryEntry(FormatPathWithLDAP(path));
                }
                catch (Exception)
                {
                    throw;
                }
            }

            return de;
        }

        /// <summary>
        /// Generic function that searches the specified path and returns a list of ADObjects.
        /// This allows us to share more code between backgroud enumerators. 
        /// </summary>
        public static List<ADObject> GetObjectsFromPath(string path, SearchScope scope, CancellationToken token, string[] propertiesToLoad = null, 
            ADObjectCategory objectCategory = ADObjectCategory.Other)
        {
            List<ADObject> searchResultCollection = new List<ADObject>();
            using (DirectorySearcher searcher = new DirectorySearcher(GetDirectoryEntryFromPath(path)))
            {
                // OneLevel returns only the direct children of path, while Subtree returns the
                // whole branch below it.
                searcher.SearchScope = scope;

                // Limit our search results to Containers or OU's depending on what the user is searching for
                if (objectCategory != ADObjectCategory.Other)
                {
                    // With ADObjectCategory.Other no filter is set, and the searcher's default
                    // filter returns every object in scope. The OrganizationalUnit and default
                    // cases use the enum member name as the objectClass value, so a member name
                    // that is not an LDAP class name matches nothing.
                    switch (objectCategory)
                    {
                        case ADObjectCategory.OrganizationalUnit:
                            searcher.Filter = "(objectClass=" + objectCategory.ToString() + ")";
                            break;
                        case ADObjectCategory.Container:
                            searcher.Filter = "(|(objectClass=OrganizationalUnit)(objectClass=Container)(objectClass=builtinDomain))";
                            break;
                        case ADObjectCategory.User:
                            searcher.Filter = UsersFilter;
                            break;
                        default:
                            searcher.Filter = "(objectClass=" + objectCategory.ToString() + ")";
                            break;
                    }
                }

                // A nonzero PageSize turns on paged retrieval, so more results than the server's
                // per-query size limit can come back. 1000 is the size requested for each page.
                searcher.PageSize = 1000;
                
                // Load a few required properties
                if (propertiesToLoad != null)
                {
                    foreach (string property in new string[] { "name", "objectCategory", "groupType", "Description", "objectGUID", "userAccountControl", "operatingSystem", "isCriticalSystemObject" })
                    {
                        searcher.PropertiesToLoad.Add(property);
                    }
                }
                else
                {
                    // I don't like hardcoding any of the attributes, but I am not going to be able to display the proper
                    // child nodes without these.
                    propertiesToLoad = new string[] { "name", "objectCategory", "groupType", "Description", "objectGUID", "userAccountControl"
                                                    , "operatingSystem", "isCriticalSystemObject"};
                    searcher.PropertiesToLoad.Add("name");
                    searcher.PropertiesToLoad.Add("objectCategory");
                    searcher.PropertiesToLoad.Add("groupType");
                    searcher.PropertiesToLoad.Add("Description");
                    searcher.PropertiesToLoad.Add("objectGUID");
                    searcher.PropertiesToLoad.Add("userAccountControl");
                    searcher.PropertiesToLoad.Add("operatingSystem");
                    searcher.PropertiesToLoad.Add("isCriticalSystemObject");
                }

                // Load any additional attributes that were requested.
                if (propertiesToLoad != null)
                {
                    foreach (string property in propertiesToLoad)
                    {
                        searcher.PropertiesToLoad.Add(property);
                    }
                }

                SearchResultCollection results = searcher.FindAll();
                if (results.Count > 0)
                {
                    foreach (SearchResult result in results)
                    {
                        // Cancellation is checked once per result and throws
                        // OperationCanceledException out of the method, so the list built so far
                        // is not returned.
                        token.ThrowIfCancellationRequested();

                        string Description = "";
                        try
                        {
                            // The description is optional: when it is absent the indexer throws,
                            // and the empty string is kept.
                            Description = result.Properties["description"][0].ToString();
                        }
                        catch { } // Ignore

                        try
                        {
                            GroupType typeOfGroup = GroupType.Unknown;
                            // objectCategory is a schema DN such as "CN=Group,CN=Schema,...", and
                            // groupType is read only when that DN contains "Group". The raw
                            // integer is cast to GroupType without a check, so a value with no
                            // matching member is carried as a plain number.
                            if (result.Properties["objectCategory"][0].ToString().Contains("Group"))
                            {
                                try
                                {
                                    int tempVal = Convert.ToInt32(result.Properties["groupType"][0]);
                                    typeOfGroup = (GroupType)tempVal;
                                }
                                catch { } //Ignore
                            }

                            // A missing name, or a missing objectCategory above, throws inside
                            // this try. The whole result is then skipped rather than added
                            // half-built.
                            ADObject nObject = new ADObject()
                            {
                                Name = result.Properties["name"][0].ToString(),
                                Path = result.Path,
                                ObjectType = GetObjectCategory(result),
                                Description = Description,
                                TypeOfGroup = typeOfGroup
                            };

                            // Each requested name gets an entry holding only the first value,
                            // passed through ProperlyFormatted. A property the result lacks throws
                            // in the indexer and is stored as "".
                            foreach (string propName in propertiesToLoad)
                            {
                                string propValue = "";
                                try
                                {
                                    propValue = ADProvider.ProperlyFormatted(result.Properties[propName][0]);
                                }
                                catch { } // Ignore
                                nObject.Properties.Add(propName, propValue);
                            }

                            searchResultCollection.Add(nObject);
                        }
                        catch (Exception)
                        {
                            // Ignore
                        }
                    }
                }
                // The searcher does not dispose a DirectoryEntry that it was handed, so the search
                // root is disposed here along with the results. The using block then disposes the
                // searcher itself.
                results.Dispose();
                searcher.SearchRoot.Dispose();
            }

            return searchResultCollection;
        }

        /// <summary>
        /// This generic function runs a directory searcher and returns a SearchResultCollection object. This function will
        /// load some basic information that can always be assumed to be available regardless of the object type.
        /// </summary>
        public static SearchResultCollection GetSearchResultsFromPath(string path, SearchScope scope, string[] propertiesToLoad = null,
            ADObjectCategory objectCategory = ADObjectCategory.Other)
        {
            // Unlike GetObjectsFromPath, this returns the raw SearchResultCollection. The caller
            // owns it and must dispose it, as GetChildEntries does.
            SearchResultCollection resultColl = null;
            try
            {
                using (DirectorySearcher searcher = new DirectorySearcher(GetDirectoryEntryFromPath(path)))
                {
                    searcher.SearchScope = scope;

                    // Limit our search results to Containers or OU's depending on what the user is searching for
                    if (objectCategory != ADObjectCategory.Other)
                    {
                        // OrganizationalUnit matches only OUs. User and every other category
                        // except Container also OR in OUs and containers, so the results still
                        // hold the nodes needed to browse down to the wanted objects. For example,
                        // Group gives
                        // "(|(objectClass=OrganizationalUnit)(objectClass=Container)(objectClass=Group))".
                        switch (objectCategory)
                        {
                            case ADObjectCategory.OrganizationalUnit:
                                searcher.Filter = "(objectClass=" + objectCategory.ToString() + ")";
                                break;
                            case ADObjectCategory.Container:
                                searcher.Filter = "(|(objectClass=OrganizationalUnit)(objectClass=Container)(objectClass=builtinDomain))";
                                break;
                            case ADObjectCategory.User:
                                searcher.Filter = "(|(objectClass=OrganizationalUnit)(objectClass=Container)" + UsersFilter + ")";
                                break;
                            default:
                                // For other categories: the containers, to browse through, or
                                // objects of that category.
                                searcher.Filter = "(|(objectClass=OrganizationalUnit)(objectClass=Container)" +
                                                  "(objectClass=" + objectCategory.ToString() + "))";
                                break;
                        }
                    }

                    searcher.PageSize = 1000;

                    // I don't like hardcoding any of the attributes, but I am not going to be able to display the proper
                    // child nodes without these.
                    searcher.PropertiesToLoad.Add("name");
                    searcher.PropertiesToLoad.Add("objectCategory");
                    searcher.PropertiesToLoad.Add("Description");
                    searcher.PropertiesToLoad.Add("objectGUID");
                    searcher.PropertiesToLoad.Add("userAccountControl");
                    searcher.PropertiesToLoad.Add("operatingSystem");
                    searcher.PropertiesToLoad.Add("isCriticalSystemObject");
                    searcher.PropertiesToLoad.Add("groupType");
                    
                    // Load any additional attributes that were requested.
                    if (propertiesToLoad != null)
                    {
                        foreach (string property in propertiesToLoad)
                        {
                            searcher.PropertiesToLoad.Add(property);
                        }
                    }

                    SearchResultCollection results = searcher.FindAll();
                    resultColl = results;
                }
            }
            catch (Exception)
            {
                throw;
            }
            
            return resultColl;
        }

        /// <summary>
        /// Returns a collection of AD properties for the specified object type
        /// This function does a search of all the objects so that it gets back
        /// actual property names instead of what is in the schema (name and common name are very much different)
        /// </summary>
        public static List<string> GetPropertiesForObject(ADObjectCategory objectCategory, string path)
        {
            List<string> propertyList = new List<string>();

            using (DirectorySearcher searcher = new DirectorySearcher(GetDirectoryEntryFromPath(path)))
            {
                searcher.SearchScope = SearchScope.Subtree;
                searcher.Filter = "(objectClass=" + objectCategory.ToString() + ")";
                searcher.PageSize = 1000;

                // The filter uses the enum member name as objectClass, and FindOne returns only
                // the first match in the subtree. The list is therefore the attributes that one
                // object has values for, and another object of the same class may have more. No
                // match gives an empty list.
                SearchResult result = searcher.FindOne();
                if (result != null)
                {
                    foreach (string propName in result.Properties.PropertyNames)
                    {
                        propertyList.Add(propName);
                    }
                }
            }
            return propertyList;
        }

        /// <summary>
        /// Returns the untouched object for the specified AD Property name. For example
        /// "objectGUID" would return byte[]
        /// </summary>
        /// <param name="searchResult"></param>
        /// <param name="PropertyName"></param>
        public static object GetPropertyByte(SearchResult searchResult, string PropertyName)
        {
            // Returns the first value untyped, or String.Empty when the search did not return that
            // property. A caller that casts the result to byte[], such as
            // GetADNodeFromSearchResult, gets InvalidCastException in the second case.
            if (searchResult.Properties.Contains(PropertyName))
            {
                return searchResult.Properties[PropertyName][0];
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Returns the common name for a property given the AD LDAP name of the property
        /// </summary>
        public static string GetCommonNameForProperty(string propertyName, string forestFQDN = "")
        {
            string commonName = propertyName;

            // "name" in any casing returns without a schema lookup. Otherwise the forest defaults
            // to the current one, and that call sits outside the try, so its failure propagates. A
            // failed schema lookup returns the input unchanged. No credentials are given to the
            // context.
            if (propertyName.Equals("name", StringComparison.InvariantCultureIgnoreCase))
            {
                return "Name";
            }

            if (String.IsNullOrEmpty(forestFQDN))
            {
                forestFQDN = Forest.GetCurrentForest().Name;
            }

            DirectoryContext objContext = new DirectoryContext(DirectoryContextType.Forest, forestFQDN);
            try
            {
                commonName = ActiveDirectorySchemaProperty.FindByName(objContext, propertyName).CommonName;
            }
            catch (Exception)
            {
                // ignore
            }

            return commonName;
        }

        public static string GetDomainNameFromPath(string path)
        {
            path = StripLDAP(path.ToLower());

            string domain = path;
            int dcIndex = path.IndexOf("dc=");
            if (dcIndex > -1)
            {
                domain = path.Substring(dcIndex + 3).Replace("dc=", "").Replace(",", ".");
            }

            return domain;
        }

        /// <summary>
        /// Returns a List with all the possible AD Properties for the specified object type
        /// This function simply refers to the schema to return the possible values. Some objects may
        /// not have been created with all these properties
        /// </summary>
        public static List<string> GetSchemaProperties(ADObjectCategory objectCategory, string domainName = "")
        {
            List<string> propertyList = new List<string>();

            string forestName = Forest.GetCurrentForest().Name;
            // Without a domain name, the current forest is used. With one, the forest is looked up
            // from that domain, and that lookup yields "" on failure, which then goes into the
            // context below.
            if (String.IsNullOrEmpty(domainName))
            {
                domainName = Domain.GetCurrentDomain().Name;
            }
            else
            {
                forestName = ADProvider.GetForestNameFromDomainName(domainName);
            }

            DirectoryContext objContext = null;
            if (!String.IsNullOrEmpty(ADProvider.UserName))
            {
                objContext = new DirectoryContext(DirectoryContextType.Forest, forestName, ADProvider.UserName, ADProvider.Password);
            }
            else
            {
                objContext = new DirectoryContext(DirectoryContextType.Forest, forestName);
            }

            ActiveDirectorySchema objSchema = ActiveDirectorySchema.GetSchema(objContext);
            // FindClass takes the enum member name as the LDAP display name of the class, and an
            // unknown name throws out of this method. GetAllProperties returns both mandatory and
            // optional attributes. The list is what the class may hold, not what objects of the
            // class actually have set.
            ActiveDirectorySchemaClass objClass = objSchema.FindClass(objectCategory.ToString());
            ReadOnlyActiveDirectorySchemaPropertyCollection objPropColl = objClass.GetAllProperties();
            foreach (ActiveDirectorySchemaProperty objProp in objPropColl)
            {
                propertyList.Add(objProp.Name);
            }

            return propertyList;
        }
        
        /// <summary>
        /// Takes in an LDAP path, verifies the object exists and returns an ADObject
        /// </summary>
        public static ADNode GetADNodeFromPath(string adPath)
        {
            DirectoryEntry entry;
            // Authenticate if username was provided
            if (!String.IsNullOrEmpty(ADProvider.UserName))
            {
                // Secure, as in GetDirectoryEntryFromPath, so the password is not sent in clear.
                entry = new DirectoryEntry(
                    adPath,
                    ADProvider.UserName,
                    ADProvider.Password,
                    AuthenticationTypes.Secure | AuthenticationTypes.ReadonlyServer);
            }
            else
            {
                entry = new DirectoryEntry(adPath);
            }

            // The bind is deferred until the first property read inside
            // GetADNodeFromDirectoryEntry. A bad path or rejected credentials therefore land in
            // this catch, and the method returns null instead of throwing.
            try
            {
                ADNode rootNode = ADProvider.GetADNodeFromDirectoryEntry(entry);
                return rootNode;
            }
            catch
            {
            }

            return null;

        }

        /// <summary>
        /// Takes in a domain name and returns a properly formatted AD path
        /// </summary>
        public static string GetADPathFromDomainName(string friendlyDomainName)
        {
            return "LDAP://" + DomainToLdapDomain(friendlyDomainName);
        }

        /// <summary>
        /// Simple little function that counts the total number of specific objects in AD using very limited results.
        /// </summary>
        public static int GetCountOfItemsFromPath(string adPath, ADObjectCategory objectType)
        {
            int totalItems = 0;
            SearchResultCollection results = null;
            using (DirectorySearcher searcher = new DirectorySearcher(ADProvider.GetDirectoryEntryFromPath(adPath)))
            {
                searcher.SearchScope = SearchScope.Subtree;

                // Computers and servers are told apart by operatingSystem: Computer matches
                // computer objects whose operatingSystem lacks "Server", and Server matches those
                // that have it. Categories not listed get an empty filter. Only "name" is loaded
                // to keep each result small. Count reads every page, so the number covers the
                // whole subtree.
                switch (objectType)
                {
                    case ADObjectCategory.Computer:
                        searcher.Filter = "(&(objectClass=computer)(!(operatingSystem=*Server*)))";
                        break;
                    case ADObjectCategory.Server:
                        searcher.Filter = "(&(objectClass=computer)(operatingSystem=*Server*))";
                        break;
                    case ADObjectCategory.Group:
                        searcher.Filter = "(objectClass=Group)";
                        break;
                    case ADObjectCategory.PrintQueue:
                        searcher.Filter = "(objectClass=PrintQueue)";
                        break;
                    case ADObjectCategory.User:
                        searcher.Filter = UsersFilter;
                        break;
                    default:
                        searcher.Filter = String.Empty;
                        break;
                }
                searcher.PageSize = 1000;
                searcher.PropertiesToLoad.Add("name");

                results = searcher.FindAll();
                if (results != null)
                {
                    totalItems = results.Count;
                }

            }

            return totalItems;
        }

        /// <summary>
        /// Gets the children of the specified ADPath
        /// </summary>
        public static List<ADNode> GetChildEntries(string adPath, CancellationToken ct, ADObjectCategory limitResultsToCategory = ADObjectCategory.Other)
        {
            var childNodes = new List<ADNode>();
            // OneLevel limits the results to direct children. With the default Other category
            // every child comes back; otherwise the filter built in GetSearchResultsFromPath
            // applies. Each child becomes an ADNode with IsEnumerated false.
            var children = GetSearchResultsFromPath(adPath, SearchScope.OneLevel, null, limitResultsToCategory);
            
            foreach (SearchResult child in children)
            {
                ct.ThrowIfCancellationRequested();
                ADNode tempChildNode = GetADNodeFromSearchResult(child);
                childNodes.Add(tempChildNode);
            }
            children.Dispose();

            return childNodes;
        }

        /// <summary>
        /// Takes in a DirectoryEntry object and formats the object into a consumable ADNode object.
        /// </summary>
        public static ADNode GetADNodeFromDirectoryEntry(DirectoryEntry entry)
        {
            ADNode node = new ADNode();

            // GetObjectCategory reads objectCategory, which is the first property access and so
            // the point where the entry binds. A missing entry or a missing objectCategory throws
            // out of this method.
            node.ObjectCategory = ADProvider.GetObjectCategory(entry);
            node.ADPath = entry.Path;
            node.IsEnumerated = false;
            // entry.Name is the relative name, such as "OU=Sales", and the text after the first
            // '=' becomes the node name, "Sales". If the name holds a second '=', only the part up
            // to it is kept.
            node.Name = entry.Name.Split('=')[1];
            node.NumberOfChildren = 0; // not used here
            // Guid is read in its own try, so a failure leaves the node with an empty Guid instead
            // of discarding it.
            try
            {
                node.ObjectGUID = entry.Guid;
            }
            catch
            {
                
            }

            string Description = "";
            try
            {
                Description = entry.Properties["Description"][0].ToString();
            }
            catch { } //Ignore

            node.Description = Description;

            // An object counts as a group when the name of its category enum member contains
            // "Group", and only then is groupType read. A missing or non-numeric value falls back
            // to GroupType.Unknown. For other objects ObjectGroupType keeps its default.
            if (node.ObjectCategory.ToString().Contains("Group"))
            {
                try
                {
                    int tempVal = Convert.ToInt32(entry.Properties["groupType"][0]);
                    node.ObjectGroupType = (GroupType)tempVal;
                }
                catch
                {
                    node.ObjectGroupType = GroupType.Unknown;
                }
            }

            return node;
        }

        /// <summary>
        /// Takes in a SearchResult object and formats the object into a consumable ADNode object
        /// </summary>
        public static ADNode GetADNodeFromSearchResult(SearchResult entry)
        {
            ADNode node = new ADNode();

            node.ObjectCategory = ADProvider.GetObjectCategory(entry);
            node.ADPath = entry.Path;
            node.IsEnumerated = false;
            // Unlike the DirectoryEntry overload, the name comes from the "name" attribute, and
            // neither this line nor the GUID conversion below is guarded. A result lacking name or
            // objectGUID throws to the caller, which in GetChildEntries stops the loop.
            node.Name = entry.Properties["name"][0].ToString();
            node.NumberOfChildren = 0; // not used here
            // new Guid(byte[]) needs exactly 16 bytes, the form objectGUID is returned in.
            node.ObjectGUID = new Guid((byte[])ADProvider.GetPropertyByte(entry, "objectGUID"));

            string Description = "";
            try
            {
                Description = entry.Properties["Description"][0].ToString();
            }
            catch { } //Ignore

            node.Description = Description;
            if (node.ObjectCategory.ToString().Contains("Group"))
            {
                try
                {
                    int tempVal = Convert.ToInt32(entry.Properties["groupType"][0]);
                    node.ObjectGroupType = (GroupType)tempVal;
                }
                catch
                {
                    node.ObjectGroupType = GroupType.Unknown;
                }
            }
            return node;
        }

        /// <summary>
        /// Determines the object category of a DirectoryEntry, marking computers, servers,
        /// domain controllers and user accounts that are disabled.
        /// </summary>
        public static ADObjectCategory GetObjectCategory(DirectoryEntry entry)
        {
            // objectCategory holds the DN of a schema class, such as
            // "CN=Organizational-Unit,CN=Schema,...". Upper-casing, removing "CN=" and '-' and
            // splitting on commas leaves "ORGANIZATIONALUNIT" first. Enum.Parse matches that to
            // OrganizationalUnit, ignoring case. A name with no enum member stays Other. This line
            // is outside the try, so an entry without objectCategory throws.
            string[] categoryParts = entry.Properties["objectCategory"][0].ToString().ToUpper()
                .Replace("CN=", "").Replace("-", "").Split(',');
            ADObjectCategory category = ADObjectCategory.Other;
            try
            {
                category = (ADObjectCategory)Enum.Parse(typeof(ADObjectCategory), categoryParts[0], true);
            }
            catch { } //Ignore

            try
            {
                // Only account-like categories can become disabled variants. Each if maps one base
                // category to its disabled member, and the new value matches none of the later
                // tests, so at most one applies. Person and User both map to PersonDisabled.
                if (category == ADObjectCategory.Computer || category == ADObjectCategory.Server ||
                    category == ADObjectCategory.DomainController || category == ADObjectCategory.Person ||
                    category == ADObjectCategory.User)
                {
                    // In this overload the category comes only from objectCategory, so servers and
                    // domain controllers are recognized from operatingSystem only in the
                    // SearchResult overload.
                    if (IsObjectDisabled(entry))
                    {
                        if (category == ADObjectCategory.Computer)
                        {
                            category = ADObjectCategory.ComputerDisabled;
                        }
                        if (category == ADObjectCategory.Server)
                        {
                            category = ADObjectCategory.ServerDisabled;
                        }
                        if (category == ADObjectCategory.Person | category == ADObjectCategory.User)
                        {
                            category = ADObjectCategory.PersonDisabled;
                        }
                        if (category == ADObjectCategory.DomainController)
                        {
                            category = ADObjectCategory.DomainControllerDisabled;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Ignore
            }

            return category;
        }

        /// <summary>
        /// Determines the object category of a SearchResult. Computers running a server operating system
        /// are reported as servers (or domain controllers when they are critical system objects), and
        /// disabled accounts are marked as such.
        /// </summary>
        public static ADObjectCategory GetObjectCategory(SearchResult entry)
        {
            string[] categoryParts = entry.Properties["objectCategory"][0].ToString().ToUpper()
                .Replace("CN=", "").Replace("-", "").Split(',');
            ADObjectCategory category = ADObjectCategory.Other;
            try
            {
                category = (ADObjectCategory)Enum.Parse(typeof(ADObjectCategory), categoryParts[0], true);
            }
            catch { } //Ignore

            // An operatingSystem containing "server" in any case overrides what objectCategory
            // gave. It becomes Server, or DomainController when isCriticalSystemObject parses as
            // true. This happens only when the search loaded operatingSystem. A bool.Parse failure
            // here propagates, since it is outside the try below.
            if (entry.Properties.Contains("operatingSystem") &&
                entry.Properties["operatingSystem"][0].ToString().Contains("server", StringComparison.InvariantCultureIgnoreCase))
            {
                category = ADObjectCategory.Server;
                if (entry.Properties.Contains("isCriticalSystemObject") &&
                    bool.Parse(entry.Properties["isCriticalSystemObject"][0].ToString()))
                {
                    category = ADObjectCategory.DomainController;
                }
            }

            try
            {
                // Same mapping as the DirectoryEntry overload. Here Server and DomainController
                // can also come from the operatingSystem test above, so disabled servers become
                // ServerDisabled and disabled domain controllers become DomainControllerDisabled.
                if (category == ADObjectCategory.Computer || category == ADObjectCategory.Server ||
                    category == ADObjectCategory.DomainController || category == ADObjectCategory.Person ||
                    category == ADObjectCategory.User)
                {
                    if (IsObjectDisabled(entry))
                    {
                        if (category == ADObjectCategory.Computer)
                        {
                            category = ADObjectCategory.ComputerDisabled;
                        }
                        if (category == ADObjectCategory.Server)
                        {
                            category = ADObjectCategory.ServerDisabled;
                        }
                        if (category == ADObjectCategory.Person | category == ADObjectCategory.User)
                        {
                            category = ADObjectCategory.PersonDisabled;
                        }
                        if (category == ADObjectCategory.DomainController)
                        {
                            category = ADObjectCategory.DomainControllerDisabled;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Ignore
            }

            return category;
        }
        #endregion

        #region Domain Functions

        /// <summary>
        /// Takes in the FQDN name and returns the name of the domain as reported by the directory.
        /// If the domain cannot be contacted the error message is returned.
        /// </summary>
        /// <param name="friendlyDomainName">ex. "ad.companyname.com"</param>
        /// <returns>Name of the domain</returns>
        public static string DomainToLdapDomain(string friendlyDomainName)
        {
            try
            {
                // Only DirectoryServicesCOMException is caught, and its message text is then
                // returned in place of a name. Other exception types, such as
                // ActiveDirectoryObjectNotFoundException, propagate to the caller.
                var context = new DirectoryContext(DirectoryContextType.Domain, friendlyDomainName);
                var domain = Domain.GetDomain(context);
                return domain.Name;
            }
            catch (DirectoryServicesCOMException ex)
            {
                return ex.Message.ToString();
            }
        }

        /// <summary>
        /// Takes in the domain name and returns the forest name that it belongs to.
        /// </summary>
        /// <param name="friendlyDomainName">ex. "ad.companyname.com"</param>
        public static string GetForestNameFromDomainName(string friendlyDomainName)
        {
            string forestName = "";
            try
            {
                var context = new DirectoryContext(DirectoryContextType.Domain, friendlyDomainName);
                var domain = Domain.GetDomain(context);
                // Any failure, including an unreachable domain, yields "" rather than an
                // exception. GetSchemaProperties then passes that empty name on as the forest.
                if (domain != null)
                {
                    forestName = domain.Forest.Name;
                }
            }
            catch
            {
                // ignore
            }

            return forestName;
        }

        /// <summary>
        /// 
        /// Parse domain information from the user name
        /// 
        /// Possible user name formats:
        ///
        ///   DOMAIN\login
        ///   login
        ///   user@domain
        /// 
        /// </summary>
        public static string GetDomain(string s)
        {
            int idx = s.IndexOf("\\");

            // Without a backslash, "user@domain" gives the part after the '@'.
            switch (idx)
            {
                case 0:
                    // invalid format
                    return String.Empty;
                case -1:
                    idx = s.IndexOf("@");

                    switch (idx)
                    {
                        case 0:
                            // invalid format
                            return String.Empty;
                        case -1:
                            // no delimiter found
                            return String.Empty;
                        default:
                            return s.Substring(idx + 1, s.Length - idx - 1);
                    }
                default:
                    return s.Substring(0, idx);
            }
        }


        /// 
        /// Parse user login from the user name
        /// 
        public static string GetLogin(string s)
        {
            // This follows the same branches as GetDomain, returning the login: the part after
            // the backslash, or the part before the '@'.
            int idx = s.IndexOf("\\");

            switch (idx)
            {
                case 0:
                    // invalid format
                    return String.Empty;
                case -1:
                    idx = s.IndexOf("@");

                    switch (idx)
                    {
                        case 0:
                            // invalid format
                            return String.Empty;
                        case -1:
                            // no delimiter found
                            return String.Empty;
                        default:
                            return s.Substring(0, idx);
                    }
                default:
                    return s.Substring(idx + 1, s.Length - idx - 1);
            }
        }
        #endregion

        #region Active Directory Functions

        /// <summary>
        /// Recursivley drill down the property of the LDAP object until there are no "children" returned.
        /// </summary>
        /// <param name="attributeName"></param>
        /// <param name="objectDn"></param>
        /// <param name="valuesCollection"></param>
        /// <param name="recursive"></param>
        public static ArrayList AttributeValuesMultiString(string attributeName, string objectDn, ArrayList valuesCollection, bool recursive)
        {
            DirectoryEntry ent = new DirectoryEntry(objectDn);
            PropertyValueCollection ValueCollection = ent.Properties[attributeName];
          
            IEnumerator en = ValueCollection.GetEnumerator();

            while (en.MoveNext())
            {
                if (en.Current != null)
                {
                    // The shared list also serves as the visited set: a value already present is
                    // neither added nor followed again, which stops cycles such as two groups that
                    // list each other. Values are gathered depth-first, in the order they are met.
                    if (!valuesCollection.Contains(en.Current.ToString()))
                    {
                        valuesCollection.Add(en.Current.ToString());
                        if (recursive)
                        {
                            AttributeValuesMultiString(attributeName, "LDAP://" + en.Current.ToString(),
                                                              valuesCollection, true);   
                        }
                    }
                }
            }
            // The entry is closed only after all nested calls return, so a chain n levels deep
            // keeps n entries open at once.
            ent.Close();
            ent.Dispose();
            return valuesCollection;            
        }

        /// <summary>
        /// Returns the attribute value for attributes that are single valued.
        /// </summary>
        public static string AttributeValuesSingleString(string attributeName, string objectDn)
        {
            string strValue = "";

            DirectoryEntry ent = new DirectoryEntry(objectDn);
            try
            {
                // Value is null when the attribute is unset. The resulting exception, like a bind
                // failure, leaves the result as "".
                strValue = ent.Properties[attributeName].Value.ToString();                
            }
            catch
            {
                
            }
            finally
            {
                ent.Close();
                ent.Dispose();
            }

            return strValue;
        }

        /// <summary>
        /// Gets all the properties that are currently being used on the specified directory entry
        /// </summary>
        public static ArrayList GetUsedAttributes(string objectDn)
        {
            DirectoryEntry obj = new DirectoryEntry("LDAP://" + objectDn);

            ArrayList attributeList = new ArrayList();
            foreach (string property in obj.Properties.PropertyNames)
            {
                attributeList.Add(property);
            }
            
            return attributeList;
        }

        public static List<ADObject> GetGroupMembership(string groupPath, CancellationToken token)
        {
            List<ADObject> searchResultCollection = new List<ADObject>();

            DirectorySearcher searcher = new DirectorySearcher(GetDirectoryEntryFromPath(ADProvider.GetRootDSE()));
            searcher.Filter = String.Format("(memberOf={0})", EscapeLdapFilterValue(ADProvider.StripLDAP(groupPath)));
            // Paged, so a group with more members than the server's size limit is read whole.
            searcher.PageSize = 1000;
            searcher.PropertiesToLoad.Add("name");
            searcher.PropertiesToLoad.Add("objectCategory");
            searcher.PropertiesToLoad.Add("Description");
            searcher.PropertiesToLoad.Add("objectGUID");
            searcher.PropertiesToLoad.Add("groupType");
            searcher.PropertiesToLoad.Add("distinguishedName");

            SearchResultCollection results = searcher.FindAll();
            if (results.Count > 0)
            {
                foreach (SearchResult result in results)
                {
                    token.ThrowIfCancellationRequested();

                    string Description = "";
                    try
                    {
                        // Description is checked with Contains first, so a missing description
                        // skips the indexer rather than relying on the catch.
                        if (result.Properties.Contains("description"))
                        {
                            Description = result.Properties["description"][0].ToString();
                        }
                    }
                    catch { } //Ignore

                    try
                    {
                        GroupType typeOfGroup = GroupType.Unknown;
                        if (result.Properties["objectCategory"][0].ToString().Contains("Group"))
                        {
                            try
                            {
                                int tempVal = Convert.ToInt32(result.Properties["groupType"][0]);
                                typeOfGroup = (GroupType)tempVal;
                            }
                            catch { } //Ignore
                        }

                        ADObject nObject = new ADObject()
                        {
                            Name = result.Properties["name"][0].ToString(),
                            Path = result.Path,
                            ObjectType = GetObjectCategory(result),
                            Description = Description,
                            TypeOfGroup = typeOfGroup
                        };

                        // Unlike GetObjectsFromPath, every property the result returned is copied,
                        // including the adspath the searcher always adds. An attribute the object
                        // lacks gets no key at all.
                        foreach (string prop in result.Properties.PropertyNames)
                        {
                            string propVal = "";
                            try
                            {
                                propVal = ADProvider.ProperlyFormatted(result.Properties[prop][0]);
                            }
                            catch { } //Ignore
                            nObject.Properties.Add(prop, propVal);
                        }

                        searchResultCollection.Add(nObject);
                    }
                    catch (Exception)
                    {
                        // Ignore
                    }
                }
            }

            return searchResultCollection;
        }

        /// <summary>
        /// Each character with special meaning in an LDAP filter value becomes a backslash and its
        /// two-digit hex code, and all others pass through. "Sales (EU)" becomes "Sales \28EU\29",
        /// and "a*b" becomes "a\2ab". Escaping happens in a single pass, so output is never escaped
        /// twice.
        /// </summary>
        private static string EscapeLdapFilterValue(string value)
        {
            StringBuilder escaped = new StringBuilder();
            foreach (char ch in value)
            {
                switch (ch)
                {
                    case '\\':
                        escaped.Append("\\5c");
                        break;
                    case '*':
                        escaped.Append("\\2a");
                        break;
                    case '(':
                        escaped.Append("\\28");
                        break;
                    case ')':
                        escaped.Append("\\29");
                        break;
                    case '\0':
                        escaped.Append("\\00");
                        break;
                    default:
                        escaped.Append(ch);
                        break;
                }
            }
            return escaped.ToString();
        }

        private static string StripLDAP(string adPath)
        {
            string path = adPath;
            if (adPath.Contains("LDAP", StringComparison.InvariantCultureIgnoreCase))
            {
                path = adPath.ToLower().Replace("ldap://", "");

                if (path.Contains("/", StringComparison.InvariantCultureIgnoreCase))
                {
                    string[] arrPath = path.Split('/');
                    path = arrPath[1];
                }
            }
            return path;
        }

        /// <summary>
        /// Return the groups that the specified User account is a member of
        /// </summary>
        public static List<ADObject> GetUserGroupMembership(string userPath, CancellationToken token)
        {
            List<ADObject> searchResultCollection = new List<ADObject>();
            StringBuilder strFilter = new StringBuilder();
            strFilter.Append("(|");
            using (DirectoryEntry entry = GetDirectoryEntryFromPath(userPath))
            {
                // tokenGroups is constructed on request and must be asked for with RefreshCache.
                // It holds, as byte arrays, the SID of each security group the user belongs to,
                // nested memberships included.
                entry.RefreshCache(new string[] { "tokenGroups" });

                foreach (byte[] resultBytes in entry.Properties["tokenGroups"])
                {
                    // Each SID becomes an octet-string term: bytes 01 05 00 ... give
                    // "(objectSid=\01\05\00...)". The terms are OR-ed together between the "(|"
                    // written above and the ")" appended below.
                    strFilter.AppendFormat("(objectSid={0})", BuildOctetString(resultBytes));
                }
            }
            // A user with no token groups is a member of none ("(|)" is no filter).
            if (strFilter.Length == 2)
                return searchResultCollection;
            strFilter.Append(")");

            // The search runs from the default domain given by GetRootDSE. A group whose SID
            // belongs to another domain is not found there, so the list can be shorter than
            // tokenGroups.
            DirectorySearcher searcher = new DirectorySearcher(GetDirectoryEntryFromPath(ADProvider.GetRootDSE()), strFilter.ToString());
            // Specifies which property values l to be returned by the server.
            searcher.PropertiesToLoad.Add("name");
            searcher.PropertiesToLoad.Add("objectCategory");
            searcher.PropertiesToLoad.Add("Description");
            searcher.PropertiesToLoad.Add("objectGUID");
            searcher.PropertiesToLoad.Add("groupType");
            searcher.PropertiesToLoad.Add("distinguishedName");

            SearchResultCollection results = searcher.FindAll();
            if (results.Count > 0)
            {
                foreach (SearchResult result in results)
                {
                    token.ThrowIfCancellationRequested();

                    string Description = "";
                    try
                    {
                        Description = result.Properties["description"][0].ToString();
                    }
                    catch { } //Ignore

                    try
                    {
                        GroupType typeOfGroup = GroupType.Unknown;
                        if (result.Properties["objectCategory"][0].ToString().Contains("Group"))
                        {
                            try
                            {
                                int tempVal = Convert.ToInt32(result.Properties["groupType"][0]);
                                typeOfGroup = (GroupType)tempVal;
                            }
                            catch { } //Ignore
                        }

                        ADObject nObject = new ADObject()
                        {
                            Name = result.Properties["name"][0].ToString(),
                            Path = result.Path,
                            ObjectType = GetObjectCategory(result),
                            Description = Description,
                            TypeOfGroup = typeOfGroup
                        };

                        foreach (string prop in result.Properties.PropertyNames)
                        {
                            string propVal = "";
                            try
                            {
                                propVal = ADProvider.ProperlyFormatted(result.Properties[prop][0]);
                            }
                            catch { } //Ignore
                            nObject.Properties.Add(prop, propVal);
                        }

                        searchResultCollection.Add(nObject);
                    }
                    catch (Exception)
                    {
                        // Ignore
                    }
                }
            }
            // The results, the root entry the searcher does not own, and the searcher itself are
            // each disposed here, because this method uses no using block.
            results.Dispose();
            searcher.SearchRoot.Dispose();
            searcher.Dispose();

            return searchResultCollection;

        }


        private static string BuildFilterOctetString(byte[] bytes)
        {
            StringBuilder strBuilder = new StringBuilder();

            for (int i = 0; i < bytes.Length; i++)
            {
                strBuilder.AppendFormat("0x{0} ", bytes[i].ToString("X2"));
            }

            return strBuilder.ToString();
        }

        private static string BuildOctetString(byte[] bytes)
        {
            StringBuilder strBuilder = new StringBuilder();

            for (int i = 0; i < bytes.Length; i++)
            {
                // Each byte becomes a backslash and two uppercase hex digits, the escaped form an
                // LDAP filter accepts for binary values: {0x01, 0x05} gives "\01\05".
                strBuilder.AppendFormat("\\{0}", bytes[i].ToString("X2"));
            }

            return strBuilder.ToString();
        }

        #endregion

        #region Helpers

        public static string GetRootDSE()
        {
            string rootDSE = string.Empty;
            using (DirectoryEntry dseEntry = new DirectoryEntry("LDAP://RootDSE"))
            {
                // Reads defaultNamingContext from the RootDSE of the current identity's domain. It
                // turns "DC=a,DC=b" into "a.b" by taking the value after each '='. A naming
                // context with no comma leaves the result empty. UserName is not used here.
                string ldapRootDSE = dseEntry.Properties["defaultNamingContext"].Value.ToString();
                if (ldapRootDSE.Contains(","))
                {
                    string[] arrRootDSE = ldapRootDSE.Split(',');
                    foreach (var s in arrRootDSE)
                    {
                        var tempVal = s.Split('=');
                        if (string.IsNullOrEmpty(rootDSE))
                        {
                            rootDSE = tempVal[1];
                        }
                        else
                        {
                            rootDSE = rootDSE + "." + tempVal[1];
                        }
                    }
                }
            }
            return rootDSE;
        }

        public static string GetRootDSEPath()
        {
            string rootDSE = string.Empty;
            using (DirectoryEntry dseEntry = new DirectoryEntry("LDAP://RootDSE"))
            {
                // Path returns the string the entry was built with, so no server round trip
                // happens here.
                rootDSE = dseEntry.Path;
            }
            return rootDSE;
        }

        public static string ConvertDNtoGUID(string objectDN)
        {
            DirectoryEntry de = new DirectoryEntry(objectDN);
            // objectDN must be a full path. Reading Guid binds the entry and returns the GUID in
            // lowercase hyphenated form.
            return de.Guid.ToString();
        }

        public static string ConvertGuidToOctectString(string objectGuid)
        {
            // ToByteArray writes the first three fields little-endian, the same byte order
            // objectGUID uses, so the output suits an (objectGUID=...) filter.
            // "00112233-4455-6677-8899-aabbccddeeff" gives
            // "\33\22\11\00\55\44\77\66\88\99\aa\bb\cc\dd\ee\ff" in lowercase hex. Input Guid
            // cannot parse throws FormatException.
            Guid g = new Guid(objectGuid);
            var bytes = g.ToByteArray();

            string ret = "";

            foreach (var b in bytes)
            {
                ret = ret + "\\" + b.ToString("x2");
            }

            return ret;
        }

        public static string ConvertGuidToDn(string GUID)
        {
            // The GUID binding form looks the object up by GUID when the property below is read,
            // and an unknown GUID throws there.
            DirectoryEntry user = new DirectoryEntry("LDAP://<GUID=" + GUID + ">");
            // The entry keeps the GUID path it was bound by: its DN is an attribute.
            return user.Properties["distinguishedName"].Value.ToString();
        }

        public static bool ADObjectExist(string GUID)
        {
            bool isValid = false;
            try
            {
                // Braces are stripped, so both "{...}" and bare forms work. Reading Name forces
                // the bind. An unknown GUID, an unreachable server and rejected credentials all
                // read as false, so false does not prove the object is absent.
                GUID = GUID.Replace("{", "").Replace("}", "").Trim();

                DirectoryEntry check = null;
                if (!String.IsNullOrEmpty(ADProvider.UserName))
                {
                    check = new DirectoryEntry("LDAP://<GUID=" + GUID + ">", ADProvider.UserName, ADProvider.Password);
                }
                else
                {
                    check = new DirectoryEntry("LDAP://<GUID=" + GUID + ">");
                }
                string name = check.Name;
                isValid = true;
            }
            catch (Exception)
            {
                isValid = false;
            }

            return isValid;
        }

        public static string ConvertByteToStringSid(Byte[] sidBytes)
        {
            StringBuilder strSid = new StringBuilder();
            strSid.Append("S-");

            try
            {
                // Add SID revision.
                strSid.Append(sidBytes[0].ToString());
                // Next six bytes are SID authority value.

                Int16 iSubAuthCount = Convert.ToInt16(sidBytes[1]);
                // When the top two authority bytes are zero, the authority fits in bytes 4-7 and
                // is printed in decimal. Otherwise a hex form is built instead.
                if (sidBytes[2] != 0 || sidBytes[3] != 0)
                {
                    String strAuth =
                        String.Format("0x{0:2x}{1:2x}{2:2x}{3:2x}{4:2x}{5:2x}",
                            (Int16)sidBytes[2],
                            (Int16)sidBytes[3],
                            (Int16)sidBytes[4],
                            (Int16)sidBytes[5],
                            (Int16)sidBytes[6],
                            (Int16)sidBytes[7]);
                    strSid.Append("-");
                    strSid.Append(strAuth);
                }
                else
                {
                    Int64 iVal =
                           (Int64)(sidBytes[7]) +
                           (Int64)(sidBytes[6] << 8) +
                           (Int64)(sidBytes[5] << 16) +
                           (Int64)(sidBytes[4] << 24);
                    strSid.Append("-");
                    strSid.Append(iVal.ToString());
                }

                //---------------------------- iterate SubAuthorities and add them.
                Int32 iSubAuth = 0;
                for (int index = 0; index < iSubAuthCount; index++)
                {
                    // Sub-authority n starts at 8 + 4n. With a count of 5 the last one is read at
                    // offset 24 and ends at 28, the length ProperlyFormatted treats as a SID.
                    iSubAuth = 8 + (index * 4);
                    UInt32 iTmp =
                            BitConverter.ToUInt32(sidBytes, iSubAuth);
                    strSid.Append("-");
                    strSid.Append(iTmp.ToString());
                }
            }
            catch (Exception)
            {
                return "";
            }
            return strSid.ToString();
        }
        #endregion
    }
}
