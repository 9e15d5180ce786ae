/*
 * Declares a COM-imported point collection whose members have no C# bodies and are forwarded by
 * the runtime to the COM object; points can be read by index, removed singly or all at once, and
 * added by coordinates or as a point object.
 */
#pragma warning disable 1591

namespace MxDrawXLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    /// <summary>
    /// ClassInterfaceType.None means only the listed interfaces are exposed, with no generated
    /// class interface.
    /// </summary>
    [ComImport, TypeLibType((short) 2), Guid("A425173E-C42D-476E-8C1A-1E5B629ABBF5")]
    [ClassInterface(ClassInterfaceType.None)]
    public class MxDrawPointsClass : IMxDrawPoints, MxDrawPoints
    {
        [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern MxDrawPoint Item([In] int lItem);
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Remove([In] int lItem);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        public virtual extern void RemoveAll();
        /// <summary>
        /// Takes raw X, Y and Z coordinates, while Add2 takes an existing point object.
        /// </summary>
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Add([In] double dX, [In] double dY, [In] double dZ);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)]
        public virtual extern void Add2([MarshalAs(UnmanagedType.Interface), In] MxDrawPoint point);
    }

}
