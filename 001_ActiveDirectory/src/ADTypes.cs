using System;
using System.Collections.Generic;

namespace ActiveDirectory
{
    /// <summary>
    /// The kind of a directory object. ADProvider.GetObjectCategory parses the first part of the
    /// objectCategory attribute, hyphens removed ("CN=Organizational-Unit,..." gives
    /// OrganizationalUnit); a name also goes into (objectClass=Name) filters. The Disabled kinds
    /// and Server and DomainController are derived from the account's flags and operating system.
    /// </summary>
    public enum ADObjectCategory
    {
        Other,
        User,
        Person,
        PersonDisabled,
        Computer,
        ComputerDisabled,
        Server,
        ServerDisabled,
        DomainController,
        DomainControllerDisabled,
        Group,
        GlobalGroup,
        LocalGroup,
        OrganizationalUnit,
        Container,
        Domain,
        TrustedDomain,
        PrintQueue,
        Site,
        Sites,
        Subnet,
        Policy,
        RPC,
        NTDS,
        Folder,
        FolderReplication,
        Query
    }

    /// <summary>
    /// The groupType attribute's values; Utils.SplitWords makes them readable.
    /// </summary>
    public enum GroupType
    {
        Unknown = 0,
        GlobalDistributionGroup = 2,
        DomainLocalDistributionGroup = 4,
        UniversalDistributionGroup = 8,
        GlobalSecurityGroup = -2147483646,
        DomainLocalSecurityGroup = -2147483644,
        BuiltinLocalSecurityGroup = -2147483643,
        UniversalSecurityGroup = -2147483640
    }

    /// <summary>
    /// Bits of the userAccountControl attribute.
    /// </summary>
    [Flags]
    public enum UserAccountControlFlags
    {
        ACCOUNTDISABLE = 2
    }

    /// <summary>
    /// An object found in the directory, with the attributes that were asked for in Properties.
    /// </summary>
    public class ADObject
    {
        public ADObject()
        {
            Properties = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        public string Name { get; set; }
        public string Path { get; set; }
        public ADObjectCategory ObjectType { get; set; }
        public string Description { get; set; }
        public GroupType TypeOfGroup { get; set; }
        public Dictionary<string, string> Properties { get; private set; }
    }
}
