// Stand-in declaration for the ActiveDs COM type library's IADsLargeInteger (the interop assembly
// that referencing "Active DS Type Library" gives). There is no COM here: nothing returns such an
// object, and ADProvider.ProperlyFormatted only tests for it.
using System.Runtime.InteropServices;

namespace ActiveDs
{
    [ComImport, Guid("9068270B-0939-11D1-8BE1-00C04FD8D503"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IADsLargeInteger
    {
        int HighPart { get; set; }
        int LowPart { get; set; }
    }
}
