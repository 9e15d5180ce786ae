// Stand-in for the MxDraw CAD ActiveX control: the MxDrawXLib types part 005 calls that part 002 doesn't hold (result buffer, application object).
// The interfaces the program casts COM objects to are IDispatch views (as in stubs/IWshRuntimeLibrary): the program names
// only the objects' CLSIDs, no interface ids, so a view asks for IDispatch and calls each member by its name (Windows only).
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace MxDrawXLib
{
    /// <summary>A result buffer: a list of values passed to and returned by CAD commands (the COM one is made from CLSID 1F9AC4CF-183E-4F49-A677-F9B201808635).</summary>
    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IMxDrawResbuf
    {
        void AddString(string str);
        void AddLong(int lVal);
        int AtLong(int lItem);
    }

    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface MxDrawResbuf : IMxDrawResbuf
    {
    }

    /// <summary>The result buffer the control's NewResbuf hands out: its values in the order added.</summary>
    public class MxDrawResbufClass : MxDrawResbuf
    {
        private readonly List<object> items = new List<object>();

        public void AddString(string str)
        {
            items.Add(str);
        }

        public void AddLong(int lVal)
        {
            items.Add(lVal);
        }

        public int AtLong(int lItem)
        {
            return (int)items[lItem];
        }
    }

    /// <summary>
    /// The CAD application object; the host makes it from the registered control's CLSID
    /// (4FF8F5E1-8D85-45CC-B58E-BE1CF4A5C3EC), which does not exist here, so nothing in this stand-in implements it.
    /// </summary>
    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IMxDrawApplication
    {
        void InitMxDrawOcx(string sFirst, string sUserName, string sUnitName, string sPhone, string sKey);
        MxDrawResbuf Call(string sCmd, string sParam);
    }

    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface MxDrawApplication : IMxDrawApplication
    {
    }
}
