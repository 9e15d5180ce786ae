namespace ESCANOCXLib
{

    #pragma warning disable 1591

    /// <summary>
    /// Sink object handed to the control's connection point so its events reach managed handlers.
    /// Hidden in the type library because callers subscribe through the event interface, not
    /// through this class.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IEScanControlEvents_SinkHelper : 
        global::ESCANOCXLib._IEScanControlEvents
    {

        #region _IEScanControlEvents_SinkHelper

                /// <summary>
                /// Holds the connection-point cookie returned by Advise; it must be kept so the
                /// same sink can later be passed to Unadvise. Zero means no connection has been
                /// made yet.
                /// </summary>
                public int m_dwCookie;

                internal _IEScanControlEvents_SinkHelper()
                    : base()
                {
                    // Starts at zero so a sink that was never advised can be told apart from one
                    // that was.
                    this.m_dwCookie = 0;
                }

        #endregion
    }



    /// <summary>
    /// Coclass wrapper for the registrar; creating it activates the registered COM class with this
    /// GUID, so the product must be installed.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]        
    [global::System.Runtime.InteropServices.GuidAttribute("4FD31914-0D03-414E-86FA-ED8C8BA5F67D")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class CompRegClass
        : global::ESCANOCXLib.IComponentRegistrar, global::ESCANOCXLib.CompReg
    {

        /// <summary>
        /// Every member is extern and InternalCall, so the runtime forwards each call to the COM
        /// object and none of them has a managed body.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Attach(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrPath);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void RegisterAll();

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void UnregisterAll();

        /// <summary>
        /// Both arrays are filled by the COM side. They correspond by index, so entry i of the
        /// descriptions describes entry i of the CLSIDs.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void GetComponents(
            out global::System.Array pbstrCLSIDs, 
            out global::System.Array pbstrDescriptions);

        /// <summary>
        /// Registers one component named by its CLSID string, passed as a BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern void RegisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void UnregisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);
    }

    

    /// <summary>
    /// Creating this class needs the control registered under this GUID, otherwise activation
    /// throws a COMException.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("AA78841A-0226-4A74-997C-29F503049CF3")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(34)))]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("ESCANOCXLib._IEScanControlEvents\0\0")]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class EScanControlClass
       : global::ESCANOCXLib.IEScanControl, global::ESCANOCXLib.EScanControl, global::ESCANOCXLib._IEScanControlEvents_Event
    {

        /// <summary>
        /// Runs the scan kind chosen by ExecType. The value is passed to the control unchanged, so
        /// only kinds the control recognises have any effect.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(100)]
        public virtual extern uint Execute(
            [global::System.Runtime.InteropServices.InAttribute()]
            int ExecType);
    }

    
    /// <summary>
    /// The DispIDs 1 to 6 here must match those on CompRegClass; dispatch-based callers depend on
    /// these numbers.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("A817E7A2-43FA-11D0-9E44-00AA00B6770A")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IComponentRegistrar
    {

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

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        void UnregisterComponent(
            [global::System.Runtime.InteropServices.InAttribute()]
            [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            string bstrCLSID);
    }

    

    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("79EB996D-F81E-4C29-9F04-90CFED4C6655")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IEScanControl
    {

        /// <summary>
        /// Must keep DispID 100 and the same signature as the class member, because late-bound
        /// callers dispatch by that number.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(100)]
        uint Execute(
            [global::System.Runtime.InteropServices.InAttribute()]
            int ExecType);
    }
}
