''' <summary>
''' Enumerations for where a license is kept and what kind it is. Each LicenseType member carries
''' Description text that can be read through reflection.
''' </summary>
Public Enum LicenseStorageType
    PerUser = 0
    PerMachine = 1 ' To allow more than one user to use an application
End Enum

''' <summary>
''' Each member has a fixed explicit value, so stored numbers keep mapping to the same member even
''' if the members are reordered.
''' </summary>
<Serializable>
Public Enum LicenseType
    <System.ComponentModel.Description("30-day trial")> Trial = 99
    <System.ComponentModel.Description("One License Per-Machine")> Standard = 22
    <System.ComponentModel.Description("A site license for all systems at a particular site")> Site = 33
    <System.ComponentModel.Description("An enterprise license for all systems owned by the company")> Enterprise = 44
    <System.ComponentModel.Description("License per-user instead of per-machine")> Individual = 55
    <System.ComponentModel.Description("Default when there is no license")> None = 86
    <System.ComponentModel.Description("A full license")> Full = 11

End Enum
