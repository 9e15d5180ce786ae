#pragma warning disable 1591

namespace MxDrawXLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    /// <summary>
    /// The point-collection interface MxDrawPointsClass implements, with the DispIds the class gives
    /// its members. No caller gives its interface id, so it is declared without one.
    /// </summary>
    public interface IMxDrawPoints
    {
        [DispId(0x60020001), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        MxDrawPoint Item([In] int lItem);
        [DispId(0x60020002), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In] int lItem);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void RemoveAll();
        [DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In] double dX, [In] double dY, [In] double dZ);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)]
        void Add2([MarshalAs(UnmanagedType.Interface), In] MxDrawPoint point);
    }

    /// <summary>
    /// Coclass interface of the point collection, which MxDrawPointsClass implements.
    /// </summary>
    public interface MxDrawPoints : IMxDrawPoints
    {
    }

    /// <summary>
    /// One point of the collection, as Item returns it and Add2 takes it; no caller uses its members.
    /// </summary>
    public interface MxDrawPoint
    {
    }

}
