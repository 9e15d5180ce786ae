// Stand-in for the MxDraw CAD ActiveX control: the MxDrawXLib types part 005 calls that part 002 doesn't hold (result buffer, application object).
using System.Collections.Generic;

namespace MxDrawXLib
{
    /// <summary>A result buffer: a list of values passed to and returned by CAD commands.</summary>
    public interface IMxDrawResbuf
    {
        void AddString(string str);
        void AddLong(int lVal);
        int AtLong(int lItem);
    }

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
    /// The CAD application object; the host gets it from the registered control, which does not
    /// exist here, so nothing in this stand-in implements it.
    /// </summary>
    public interface IMxDrawApplication
    {
        void InitMxDrawOcx(string sFirst, string sUserName, string sUnitName, string sPhone, string sKey);
        MxDrawResbuf Call(string sCmd, string sParam);
    }

    public interface MxDrawApplication : IMxDrawApplication
    {
    }
}
