/*
 * Declares the managed side of two COM objects, a scanner control and a component registrar, for
 * callers on the .NET side. Each object has three parts. An interface holds its members and
 * DispIds (IEScanControl, IComponentRegistrar). A ComImport class has extern members that the
 * runtime forwards to the native object (EScanControlClass, CompRegClass). A coclass interface
 * lets managed code write new EScanControl() or new CompReg() and get that class. A caller sets
 * the scan and file-naming properties on the control, then calls Execute, with strings crossing as
 * BSTRs. Events are declared through _IEScanControlEvents and _IEScanControlEvents_Event, and the
 * sink helper's cookie field is the only mutable managed field here.
 */
namespace ESCANOCXLib
{

    #pragma warning disable 1591

    /// <summary>
    /// The class is sealed and hidden from the type library, and ClassInterfaceType.None means COM
    /// sees it only as _IEScanControlEvents. That dispinterface declares no members, so the helper
    /// has no handler methods to forward through. It carries nothing but the cookie field below.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IEScanControlEvents_SinkHelper : 
        global::ESCANOCXLib._IEScanControlEvents
    {

        #region _IEScanControlEvents_SinkHelper

                /// <summary>
                /// The field is public and writable, so code outside the class can record a value
                /// here after it connects the sink. Inside the class, only the constructor writes
                /// it, and it writes 0. A fresh sink therefore reads 0 until some other code stores
                /// a value.
                /// </summary>
                public int m_dwCookie;

                /// <summary>
                /// The constructor is internal, so only code compiled into this assembly can create
                /// a sink. Callers elsewhere cannot construct one directly. The explicit base()
                /// call goes to object and does nothing beyond it.
                /// </summary>
                internal _IEScanControlEvents_SinkHelper()
                    : base()
                {
                    // The runtime already sets a new int field to 0, so this assignment leaves the
                    // value as it was. It only makes the starting state of the cookie explicit at
                    // the point of construction.
                    this.m_dwCookie = 0;
                }

        #endregion
    }



    /// <summary>
    /// ComImport plus a GUID means that new CompRegClass() asks COM to create that class ID instead
    /// of allocating an ordinary managed object. TypeLibType 2 is FCanCreate.
    /// ClassInterfaceType.None means no class interface is exposed to COM, so COM clients reach the
    /// members through IComponentRegistrar.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]        
    [global::System.Runtime.InteropServices.GuidAttribute("4FD31914-0D03-414E-86FA-ED8C8BA5F67D")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class CompRegClass
        : global::ESCANOCXLib.IComponentRegistrar, global::ESCANOCXLib.CompReg
    {

        /// <summary>
        /// An extern member marked InternalCall has no managed body. The runtime sends each call to
        /// the native object through the COM interface that the class implements. Keep the DispId
        /// and marshaling attributes here in step with the same member in IComponentRegistrar.
        /// Attach copies bstrPath into a BSTR for the call, and a null string is sent as a null
        /// BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Attach(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrPath);

        /// <summary>
        /// No PreserveSig is set, so a failure HRESULT from the native side is thrown as a
        /// COMException or a mapped .NET exception. It is never returned as a value. For this void
        /// call, returning normally is the only success signal.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void RegisterAll();

        /// <summary>
        /// UnregisterAll has the same shape as RegisterAll: no arguments and no result. The caller
        /// learns of failure only through the exception raised from the HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void UnregisterAll();

        /// <summary>
        /// Both results come back as out parameters typed System.Array. The declaration does not
        /// fix the element type, so callers read elements with GetValue and cast them. Arrays that
        /// come back from COM as System.Array keep their native bounds, so loop from
        /// GetLowerBound(0) to GetUpperBound(0) rather than assuming the index starts at 0.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void GetComponents(
            out global::System.Array pbstrCLSIDs, 
            out global::System.Array pbstrDescriptions);

        /// <summary>
        /// The identifier is an [In] BSTR. The marshaler copies the managed string into a new BSTR
        /// for the call and frees that copy afterwards, so the caller's string object is never
        /// touched by the native side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern void RegisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);

        /// <summary>
        /// UnregisterComponent takes the same single [In] BSTR as RegisterComponent. It completes
        /// the DispIds 1 to 6, which this class lists in the same order as IComponentRegistrar.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void UnregisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);
    }

    

    /// <summary>
    /// TypeLibType 34 is FCanCreate plus FControl. ComSourceInterfaces takes its event interfaces
    /// as one string of type names, each ended by a null character, with a second null closing the
    /// list. Here the list holds the single entry _IEScanControlEvents. Implementing
    /// _IEScanControlEvents_Event ties the class to the ComEventInterface declaration on that
    /// interface.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("AA78841A-0226-4A74-997C-29F503049CF3")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(34)))]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("ESCANOCXLib._IEScanControlEvents\0\0")]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class EScanControlClass
       : global::ESCANOCXLib.IEScanControl, global::ESCANOCXLib.EScanControl, global::ESCANOCXLib._IEScanControlEvents_Event
    {

        // The properties 001's AxEScanControl forwards, by the DispIds it gives them.
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern string LicenseKey
        {
            // LicenseKey has a setter but no getter, so managed code can assign the value and
            // cannot read it back through this declaration. The string is sent as a BSTR, and a
            // null assignment is sent as a null BSTR.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern int ConnectType
        {
            // ConnectType is a plain 32-bit int in both directions and needs no marshaling
            // conversion. The declaration sets no range, so any int, negative ones included,
            // reaches the native control as written.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern string DeviceName
        {
            // The getter receives a BSTR from the native object, which the marshaler turns into a
            // managed string and then frees. A null BSTR comes back as null, not as an empty
            // string, so callers should check for null before using the value.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            // Assigning an empty string sends a zero-length BSTR, while assigning null sends a
            // null BSTR. The two reach the native side as different values.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern string NetworkAddress
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            // NetworkAddress uses the same BSTR marshaling as DeviceName in both directions. Any
            // format check on the address happens outside these declarations, since none is made
            // here.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern int DocSource
        {
            // The getter calls into the native object every time, and nothing is cached on the
            // managed side. Reading DocSource twice can therefore return different values if the
            // native state changed in between.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern int ImageType
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern ushort Resolution
        {
            // Resolution is a ushort, so only 0 to 65535 can be sent. Casting a larger int in
            // unchecked code wraps around: (ushort)70000 becomes 4464, because 70000 − 65536 =
            // 4464. A checked cast throws OverflowException instead of sending the wrapped value.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern int DocSize
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // DocSize and DocSizeUnit, the next property, are separate ints, each set by its own
            // call. Nothing here ties a size value to a unit value, so each is sent exactly as
            // assigned.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern int DocSizeUnit
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern int DocSizeUserLeft
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // DocSizeUserLeft, Top, Right and Bottom are four independent ints with DispIds 10 to
            // 13. Each is set by its own call, and the declarations enforce no ordering such as
            // left below right.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern int DocSizeUserTop
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern int DocSizeUserRight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern int DocSizeUserBottom
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern int DocRotate
        {
            // DocRotate is an int with no declared range. The value is sent unchanged, and
            // interpreting it is left to the native object.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern int Brightness
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // Brightness, Contrast and Threshold are signed ints. Negative values can be sent, and
            // the declarations clamp nothing.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern int Contrast
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern int Threshold
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern int ColorFilter
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual extern ushort NumScan
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // NumScan is a ushort, so an int count has to be cast and wraps above 65535, just as
            // Resolution does. A value of 0 is sent unchanged.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern int DocEnhance
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern uint ImageFilter
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // ImageFilter is a uint. In unchecked code (uint)(-1) becomes 4294967295, the largest
            // value. Any value above 2147483647 has to be written as a uint, because an int cannot
            // hold it.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern int DoubleFeedDetect
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // DoubleFeedDetect, BlankPageSkip, PunchHoleRemove and SkewCorrect are typed int, not
            // bool. Callers pass numbers, and any nonzero value is sent as written.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern int BlankPageSkip
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        public virtual extern int PunchHoleRemove
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        public virtual extern int SkewCorrect
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(50)]
        public virtual extern uint NumPageStart
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // DispIds jump from 25 to 50 here. Dispatch-based callers look members up by these
            // numbers, so changing a DispId on this class without the same change in IEScanControl
            // puts the two declarations out of step. NumPageStart and NumPageEnd are uints, and no
            // check keeps the start at or below the end.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(51)]
        public virtual extern uint NumPageEnd
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(52)]
        public virtual extern int FileFormat
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // FileFormat is a plain int in both directions. The declaration has no enum behind it,
            // so the compiler does not limit which values a caller can assign.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(53)]
        public virtual extern string FilePath
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            // FilePath uses the same BSTR rules as DeviceName: null stays distinct from an empty
            // string in both directions.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(54)]
        public virtual extern int FileNameType
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(55)]
        public virtual extern string FileNamePrefix
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            // FileNamePrefix is a BSTR property, so the null and empty cases reach the native side
            // as different values. The declaration sets no limit on the length of the prefix.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(56)]
        public virtual extern int FileNameTimeFormat
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(57)]
        public virtual extern ushort FileNameNumCounterDigits
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // FileNameNumCounterDigits and FileNameStartCount are both ushorts, limited to 0 to
            // 65535 with the same wraparound on cast. The declarations do not relate the digit
            // count to the size of the start count.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(58)]
        public virtual extern ushort FileNameStartCount
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        /// <summary>
        /// Execute is the only method on the control. Its DispId, 100, sits apart from both
        /// property ranges. The int argument and the uint result cross as plain integers. Without
        /// PreserveSig, the uint is the native method's return value and a failure HRESULT is
        /// thrown, so the result never carries the HRESULT itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(100)]
        public virtual extern uint Execute(
            [global::System.Runtime.InteropServices.InAttribute()]
            int ExecType);
    }

    
    /// <summary>
    /// TypeLibType 4160 is FDispatchable plus FDual. No InterfaceTypeAttribute is given, so the
    /// runtime treats the interface as dual. It binds calls through vtable slots taken in
    /// declaration order, after the seven IUnknown and IDispatch slots. Moving or inserting a
    /// member shifts every later slot onto the wrong native method.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("A817E7A2-43FA-11D0-9E44-00AA00B6770A")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IComponentRegistrar
    {

        /// <summary>
        /// Attach takes the first slot after the IDispatch ones. The order of the six members
        /// (Attach, RegisterAll, UnregisterAll, GetComponents, RegisterComponent,
        /// UnregisterComponent) matches DispIds 1 to 6.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        void Attach(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrPath);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        void RegisterAll();

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        void UnregisterAll();

        /// <summary>
        /// GetComponents has two out arrays, so the caller passes no starting values and both
        /// arrays are assigned when the call returns. The declaration fixes their slot position,
        /// not their element type.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        void GetComponents(
            out global::System.Array pbstrCLSIDs, 
            out global::System.Array pbstrDescriptions);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        void RegisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);

        /// <summary>
        /// UnregisterComponent is the last slot. A new member added after it leaves the existing
        /// six slots in place, while a member added anywhere earlier moves the ones below it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        void UnregisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);
    }

    

    /// <summary>
    /// TypeLibType 4288 is FDispatchable, FNonExtensible and FDual. It shares its GUID with the
    /// EScanControl coclass interface. The vtable rule also applies here, and each property
    /// accessor takes its own slot in the order declared. There are 34 properties: LicenseKey has
    /// one accessor and the other 33 have two, which gives 67 accessor slots, so Execute is the
    /// 68th member slot.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("79EB996D-F81E-4C29-9F04-90CFED4C6655")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IEScanControl
    {

        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        string LicenseKey
        {
            // LicenseKey's single setter is one slot. Adding a getter here would insert a slot and
            // move every later accessor and Execute down by one.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        int ConnectType
        {
            // ConnectType's getter and setter take two consecutive slots, getter first. Swapping
            // the two accessors would swap which native method each call reaches.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        string DeviceName
        {
            // The BSTR marshaling on this getter should match the one on
            // EScanControlClass.DeviceName, so that both declarations carry the string the same
            // way.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        string NetworkAddress
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        int DocSource
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        int ImageType
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        ushort Resolution
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // Resolution must be ushort here as in the class, because a slot's managed signature
            // decides how many bytes the call passes. Widening it to int would change what the
            // native method receives.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        int DocSize
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        int DocSizeUnit
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        int DocSizeUserLeft
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // The four DocSizeUser edges occupy eight consecutive slots, ordered Left, Top, Right,
            // Bottom. Reordering them would send each value to a different native accessor.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        int DocSizeUserTop
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        int DocSizeUserRight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        int DocSizeUserBottom
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        int DocRotate
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        int Brightness
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        int Contrast
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        int Threshold
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        int ColorFilter
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        ushort NumScan
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        int DocEnhance
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        uint ImageFilter
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // ImageFilter is uint here as in the class. Changing its signedness in only one of the
            // two places would make them disagree on the accessor's type.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(22)]
        int DoubleFeedDetect
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(23)]
        int BlankPageSkip
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        int PunchHoleRemove
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        int SkewCorrect
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(50)]
        uint NumPageStart
        {
            // The DispId gap from 25 to 50 creates no empty vtable slots. NumPageStart's getter
            // directly follows SkewCorrect's setter, because slots come from order and not from
            // DispId values.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(51)]
        uint NumPageEnd
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(52)]
        int FileFormat
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(53)]
        string FilePath
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            // The FilePath accessors marshal a BSTR in each direction. The getter's return
            // attribute and the setter's param attribute must both stay, or the string would be
            // marshaled in a different form.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(54)]
        int FileNameType
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(55)]
        string FileNamePrefix
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(56)]
        int FileNameTimeFormat
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(57)]
        ushort FileNameNumCounterDigits
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            // FileNameNumCounterDigits and FileNameStartCount, the next property, are the last
            // property slots before Execute. Both are ushort, which keeps each accessor the same
            // width as in the class.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        [global::System.Runtime.InteropServices.DispIdAttribute(58)]
        ushort FileNameStartCount
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: global::System.Runtime.InteropServices.InAttribute()] set;
        }

        /// <summary>
        /// Execute is the final slot. Its int argument and uint result must keep these types, and
        /// PreserveSig must stay off, so that the managed signature still matches the native method
        /// in that slot.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(100)]
        uint Execute(
            [global::System.Runtime.InteropServices.InAttribute()]
            int ExecType);
    }

    

    /// <summary>
    /// The control's event dispinterface; its IID is the one the event provider looks up. The
    /// wrapper's multicaster and the sink helper implement it.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("C9EC6BFF-23B9-437C-B465-AC142B1E170E")]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4112)))]
    public interface _IEScanControlEvents
    {
    }

    

    /// <summary>
    /// Managed view of _IEScanControlEvents; subscriptions go through the event provider.
    /// </summary>
    [global::System.Runtime.InteropServices.ComEventInterfaceAttribute(typeof(global::ESCANOCXLib._IEScanControlEvents), typeof(global::ESCANOCXLib._IEScanControlEvents_EventProvider))]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public interface _IEScanControlEvents_Event
    {
    }

    

    /// <summary>
    /// Coclass interface of the scanner control: IEScanControl plus its events, created as EScanControlClass.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("79EB996D-F81E-4C29-9F04-90CFED4C6655")]
    [global::System.Runtime.InteropServices.CoClassAttribute(typeof(global::ESCANOCXLib.EScanControlClass))]
    public interface EScanControl : global::ESCANOCXLib.IEScanControl, global::ESCANOCXLib._IEScanControlEvents_Event
    {
    }

    

    /// <summary>
    /// Coclass interface of the registrar: IComponentRegistrar, created as CompRegClass.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("A817E7A2-43FA-11D0-9E44-00AA00B6770A")]
    [global::System.Runtime.InteropServices.CoClassAttribute(typeof(global::ESCANOCXLib.CompRegClass))]
    public interface CompReg : global::ESCANOCXLib.IComponentRegistrar
    {
    }
}
