/*
 * Exposes an OCR engine's COM events to managed code. The engine calls the dispatch-only source
 * interface by dispatch ID. The delegates give those calls managed signatures, and the event
 * interface lets callers subscribe with ordinary += handlers.
 */
namespace IxroVik
{
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("696937FD-5707-11D2-9A6E-00104BAD89A9")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IOcrEngineEvents
    {

        /// <summary>
        /// The engine reaches this by dispatch ID 1. vPercent arrives as a VARIANT, so handlers
        /// receive a boxed object and must convert it themselves.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void OcrProgress([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vPercent);

        /// <summary>
        /// Dispatch ID 2 is the abort notification. vCancelled is likewise marshalled from a
        /// VARIANT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void OcrAborted([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vCancelled);
    }

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _IOcrEngineEvents_OcrAbortedEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vCancelled);

    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _IOcrEngineEvents_OcrProgressEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vPercent);

    /// <summary>
    /// ComEventInterface makes the runtime route each add or remove of these events to the named
    /// provider type.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterface(typeof(_IOcrEngineEvents), typeof(_IOcrEngineEvents_EventProvider))]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public interface _IOcrEngineEvents_Event
    {
        event _IOcrEngineEvents_OcrProgressEventHandler OcrProgress;

        event _IOcrEngineEvents_OcrAbortedEventHandler OcrAborted;
    }
}
