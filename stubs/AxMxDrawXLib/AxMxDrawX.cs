// Stand-in for the MxDraw CAD ActiveX control (AxMxDrawXLib.AxMxDrawX): a plain WinForms control without a CAD engine, so the window hosting it runs up to the control; drawing work throws NotSupportedException.
using System;
using System.IO;
using System.Windows.Forms;

namespace AxMxDrawXLib
{
    /// <summary>
    /// The CAD control as the hosting window uses it: put into a WindowsFormsHost, set up through
    /// its properties, driven through its methods, answering through its events. It derives from
    /// Control (not AxHost) since there is no ActiveX control here to host.
    /// </summary>
    public class AxMxDrawX : Control
    {
#pragma warning disable 0067 // raised by the CAD engine, which this stand-in does not have
        public event _DMxDrawXEvents_MouseEventEventHandler MouseEvent;
        public event _DMxDrawXEvents_ImplementCommandEventEventHandler ImplementCommandEvent;
        public event _DMxDrawXEvents_ObjectModifyedEventHandler ObjectModifyed;
#pragma warning restore 0067

        public bool EnableDeleteKey { get; set; }
        public bool HightQualityDraw { get; set; }
        public bool EnableOleShow { get; set; }
        public string Watermark { get; set; }
        public bool ShowToolBars { get; set; }
        public bool ShowMenuBar { get; set; }

        /// <summary>A new, empty result buffer, to be filled by the caller.</summary>
        public object NewResbuf()
        {
            return new MxDrawXLib.MxDrawResbufClass();
        }

        /// <summary>The folder the control's files (such as its menu files) lie in.</summary>
        public string GetOcxAppPath()
        {
            return Path.GetDirectoryName(typeof(AxMxDrawX).Assembly.Location);
        }

        public MxDrawXLib.MxDrawResbuf Call(string sCmd, string sParam) { throw NoEngine("Call " + sCmd); }
        public object CallEx(string sCmd, object param) { throw NoEngine("CallEx " + sCmd); }
        public bool OpenDwgFile(string sFileName) { throw NoEngine("OpenDwgFile"); }
        public bool SaveDwgFile(string sFileName) { throw NoEngine("SaveDwgFile"); }
        public object FindEntAtPoint(double dX, double dY, object resbuf) { throw NoEngine("FindEntAtPoint"); }
        public void ClearCurrentSelect() { throw NoEngine("ClearCurrentSelect"); }
        public void AddCurrentSelect(long lId, bool bFlag1, bool bFlag2) { throw NoEngine("AddCurrentSelect"); }
        public void TrackPopupMenu(double dX, double dY, string sMenuFile) { throw NoEngine("TrackPopupMenu"); }
        public void SetEventRet(int lRet) { throw NoEngine("SetEventRet"); }
        public void SendStringToExecute(string sCmd) { throw NoEngine("SendStringToExecute"); }

        private static NotSupportedException NoEngine(string what)
        {
            return new NotSupportedException(what + ": this CAD control is a stand-in without a CAD engine.");
        }
    }

    public delegate void _DMxDrawXEvents_MouseEventEventHandler(object sender, _DMxDrawXEvents_MouseEventEvent e);
    public delegate void _DMxDrawXEvents_ImplementCommandEventEventHandler(object sender, _DMxDrawXEvents_ImplementCommandEventEvent e);
    public delegate void _DMxDrawXEvents_ObjectModifyedEventHandler(object sender, _DMxDrawXEvents_ObjectModifyedEvent e);

    /// <summary>A mouse event on the drawing: its kind and where it fell, in drawing units.</summary>
    public class _DMxDrawXEvents_MouseEventEvent
    {
        public int lType;
        public double dX;
        public double dY;

        public _DMxDrawXEvents_MouseEventEvent(int lType, double dX, double dY)
        {
            this.lType = lType;
            this.dX = dX;
            this.dY = dY;
        }
    }

    /// <summary>A menu or toolbar command the host implements, by its id.</summary>
    public class _DMxDrawXEvents_ImplementCommandEventEvent
    {
        public int iCommandId;

        public _DMxDrawXEvents_ImplementCommandEventEvent(int iCommandId)
        {
            this.iCommandId = iCommandId;
        }
    }

    /// <summary>An object of the drawing was modified.</summary>
    public class _DMxDrawXEvents_ObjectModifyedEvent
    {
    }
}
