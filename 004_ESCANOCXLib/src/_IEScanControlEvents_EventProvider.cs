/*
 * Holds a COM connection point container and, in Init, looks up one connection point in it and
 * creates an empty list for event sink helpers. The constructor only stores the container, so the
 * other two fields stay null until Init runs.
 */
namespace ESCANOCXLib {
    
    
    /// <summary>
    /// _IEScanControlEvents_EventProvider
    /// </summary>
    internal sealed partial class _IEScanControlEvents_EventProvider : global::ESCANOCXLib._IEScanControlEvents_Event, global::System.IDisposable {
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        private global::System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The 16 bytes form the interface ID passed by reference to FindConnectionPoint, which
            // returns the matching connection point through pCP.
            System.Guid temp = new System.Guid( new byte[] {255,107,236,201,185,35,124,67,180,101,172,20,43,30,23,14});
            m_ConnectionPointContainer.FindConnectionPoint(ref temp, out pCP);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            this.m_aEventSinkHelpers = new global::System.Collections.ArrayList();
        }
        
        public _IEScanControlEvents_EventProvider(object container) {
            // The cast throws InvalidCastException when the object does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Dispose method 
        /// </summary>
        public void Dispose() {
            // Only suppresses finalization; the fields are left unchanged.
            global::System.GC.SuppressFinalize(this);
        }
    }
}
