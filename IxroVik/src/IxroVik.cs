/*
 * Declares the managed view of a COM optical character recognition component so .NET code can
 * create its engine objects, call them through dispatch IDs and receive their progress and abort
 * events. The interfaces state the contracts, and the extern classes map those contracts onto COM
 * objects that the runtime creates and calls. Every argument and most results travel as object
 * values marshaled as VARIANTs, so callers pass boxed strings, booleans and handles, not typed
 * values. Events go the other way: the COM source calls the sink helper, which forwards each call
 * to whichever delegate has been stored on it.
 */
namespace IxroVik {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Receives event calls from the COM source; with no class interface generated, the COM side
    /// can reach it only through the events interface it implements.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class _IOcrEngineEvents_SinkHelper : _IOcrEngineEvents {
        
        /// <summary>
        /// Target for progress notifications; while it is null, progress calls from the COM side
        /// are accepted and dropped.
        /// </summary>
        public _IOcrEngineEvents_OcrProgressEventHandler m_OcrProgressDelegate;
        
        /// <summary>
        /// Target for abort notifications; like the progress delegate, a null value makes incoming
        /// calls do nothing.
        /// </summary>
        public _IOcrEngineEvents_OcrAbortedEventHandler m_OcrAbortedDelegate;
        
        /// <summary>
        /// Holds a connection cookie as an int; the constructor sets it to zero, and nothing in
        /// this class reads it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Hands the percentage through unchanged as an object, so the handler must unbox or
        /// convert whatever VARIANT type the COM side sent.
        /// </summary>
        public void OcrProgress(object vPercent) {
            if ((m_OcrProgressDelegate != null)) {
                m_OcrProgressDelegate(vPercent);
            }
        }

        /// <summary>
        /// Passes the cancellation value through untouched; its type is whatever the COM caller
        /// placed in the VARIANT.
        /// </summary>
        public void OcrAborted(object vCancelled) {
            if ((m_OcrAbortedDelegate != null)) {
                m_OcrAbortedDelegate(vCancelled);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can build a sink; it begins with both delegates
        /// null and the cookie at zero.
        /// </summary>
        internal _IOcrEngineEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OcrProgressDelegate = null;
            this.m_OcrAbortedDelegate = null;
        }
    }
    
    /// <summary>
    /// Runtime-callable wrapper for one creatable engine class; the ComSourceInterfaces string
    /// names the events interface, with a double null ending the list, so the runtime can bind the
    /// extern events below to the object's outgoing calls.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("A38D2FC8-5797-11D2-9A6E-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(2)))]
    [ComSourceInterfacesAttribute("IxroVik._IOcrEngineEvents\0\0")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class FineReaderClass : IOcrEngine, FineReader, _IOcrEngineEvents_Event {
        /// <summary>
        /// Extern event whose add and remove accessors are supplied by the runtime, which connects
        /// handlers to the COM object's event source.
        /// </summary>
        public virtual extern event _IOcrEngineEvents_OcrProgressEventHandler OcrProgress;

        public virtual extern event _IOcrEngineEvents_OcrAbortedEventHandler OcrAborted;

        /// <summary>
        /// InternalCall with an extern body means the runtime routes the call to the COM object;
        /// the DispId must equal the one declared on IOcrEngine for late-bound calls to land on the
        /// same member.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(1)]
        public virtual extern void Initialize();

        /// <summary>
        /// The path and both flags travel as VARIANTs, so a C# string and booleans are boxed on the
        /// way in.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(2)]
        public virtual extern void OcrImageFile([MarshalAs(UnmanagedType.Struct)] object szImageFilePath, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        /// <summary>
        /// Takes the bitmap header, pixel bits and rectangle as VARIANTs, so handles or pointers
        /// must be boxed in a form the COM side accepts.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        public virtual extern void OcrBitmap([MarshalAs(UnmanagedType.Struct)] object vhBitmapHeader, [MarshalAs(UnmanagedType.Struct)] object vhBits, [MarshalAs(UnmanagedType.Struct)] object vhRect, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        /// <summary>
        /// The result type travels as an object; a boxed EExportType value is one possible
        /// argument, though the signature does not enforce it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(4)]
        public virtual extern void SaveFile([MarshalAs(UnmanagedType.Struct)] object vTextFilePath, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        /// <summary>
        /// The buffer is passed by ref, so the COM side may replace the caller's object with a new
        /// value that the caller reads after the call returns.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(5)]
        public virtual extern void SaveMemory([MarshalAs(UnmanagedType.Struct)] ref object vBuffer, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(6)]
        public virtual extern void StartEngine();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(7)]
        public virtual extern void ShutdownEngine();

        /// <summary>
        /// Passed by ref like SaveMemory, so the variable the caller supplies can come back holding
        /// a different object.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(8)]
        public virtual extern void SaveStream([MarshalAs(UnmanagedType.Struct)] ref object pvStream, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        /// <summary>
        /// The form collection reference may be swapped by the COM side because it is passed by
        /// ref.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(9)]
        public virtual extern void SaveOcrForm([MarshalAs(UnmanagedType.Struct)] ref object pvOcrFormCollection);

        /// <summary>
        /// DispIds jump from 9 to 28 here; these numbers must stay as they are, since dispatch
        /// lookups match on them rather than on the method name.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(28)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ExtractBarcodes();

        /// <summary>
        /// The In attribute marks the string as input only, so no changes are copied back to the
        /// caller's argument.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(29)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetEnglishString([In()] [MarshalAs(UnmanagedType.Struct)] object localizedStr);
    }
    
    /// <summary>
    /// Second creatable wrapper over the same IOcrEngine contract and event source; its class GUID
    /// differs from FineReaderClass, so the two wrappers activate different COM classes.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("A38D2FC6-5797-11D2-9A6E-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(2)))]
    [ComSourceInterfacesAttribute("IxroVik._IOcrEngineEvents\0\0")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class FineReaderOcrEngineClass : IOcrEngine, FineReaderOcrEngine, _IOcrEngineEvents_Event {
        /// <summary>
        /// Runtime-bound like the events on FineReaderClass; handlers attach to this object's own
        /// event source.
        /// </summary>
        public virtual extern event _IOcrEngineEvents_OcrProgressEventHandler OcrProgress;

        public virtual extern event _IOcrEngineEvents_OcrAbortedEventHandler OcrAborted;

        /// <summary>
        /// Same dispatch layout as FineReaderClass, with each DispId from 1 to 29 matching
        /// IOcrEngine.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(1)]
        public virtual extern void Initialize();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(2)]
        public virtual extern void OcrImageFile([MarshalAs(UnmanagedType.Struct)] object szImageFilePath, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        public virtual extern void OcrBitmap([MarshalAs(UnmanagedType.Struct)] object vhBitmapHeader, [MarshalAs(UnmanagedType.Struct)] object vhBits, [MarshalAs(UnmanagedType.Struct)] object vhRect, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(4)]
        public virtual extern void SaveFile([MarshalAs(UnmanagedType.Struct)] object vTextFilePath, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(5)]
        public virtual extern void SaveMemory([MarshalAs(UnmanagedType.Struct)] ref object vBuffer, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(6)]
        public virtual extern void StartEngine();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(7)]
        public virtual extern void ShutdownEngine();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(8)]
        public virtual extern void SaveStream([MarshalAs(UnmanagedType.Struct)] ref object pvStream, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(9)]
        public virtual extern void SaveOcrForm([MarshalAs(UnmanagedType.Struct)] ref object pvOcrFormCollection);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(28)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ExtractBarcodes();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(29)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetEnglishString([In()] [MarshalAs(UnmanagedType.Struct)] object localizedStr);
    }
    
    /// <summary>
    /// Coclass interfaces: each is a class's default interface, and "new" on it creates the class.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("696937FB-5707-11D2-9A6E-00104BAD89A9")]
    [CoClassAttribute(typeof(FineReaderClass))]
    public interface FineReader : IOcrEngine, _IOcrEngineEvents_Event {
    }
    
    /// <summary>
    /// Shares its GUID with FineReader and IOcrEngine, but its CoClass points to
    /// FineReaderOcrEngineClass, so a "new" on this interface creates that class instead.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("696937FB-5707-11D2-9A6E-00104BAD89A9")]
    [CoClassAttribute(typeof(FineReaderOcrEngineClass))]
    public interface FineReaderOcrEngine : IOcrEngine, _IOcrEngineEvents_Event {
    }
    
    /// <summary>
    /// A "new" on this interface creates OcrEngineEnumClass, and the result is typed as the
    /// enumerator contract.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("69693801-5707-11D2-9A6E-00104BAD89A9")]
    [CoClassAttribute(typeof(OcrEngineEnumClass))]
    public interface OcrEngineEnum : IOcrEngineEnum {
    }
    
    /// <summary>
    /// Creates OcrFormCollectionClass when constructed with "new".
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("B43F0C46-C027-11D2-9ACA-00104BAD89A9")]
    [CoClassAttribute(typeof(OcrFormCollectionClass))]
    public interface OcrFormCollection : IOcrFormCollection {
    }
    
    /// <summary>
    /// Creates StringCollectionClass when constructed with "new"; the interface GUID differs from
    /// that class's GUID.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("15B7F528-6E31-4C76-9530-A4C6B3020BAE")]
    [CoClassAttribute(typeof(StringCollectionClass))]
    public interface StringCollection : IStringCollection {
    }
    
    /// <summary>
    /// Core engine contract; the short value passed to TypeLibType is a set of TypeLibTypeFlags
    /// describing the interface, and both wrapper classes implement it member for member.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("696937FB-5707-11D2-9A6E-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(4160)))]
    public interface IOcrEngine {
        /// <summary>
        /// Every member here is called through its DispId, so reordering or renumbering members
        /// changes which COM routine runs.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(1)]
        void Initialize();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(2)]
        void OcrImageFile([MarshalAs(UnmanagedType.Struct)] object szImageFilePath, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        void OcrBitmap([MarshalAs(UnmanagedType.Struct)] object vhBitmapHeader, [MarshalAs(UnmanagedType.Struct)] object vhBits, [MarshalAs(UnmanagedType.Struct)] object vhRect, [MarshalAs(UnmanagedType.Struct)] object bProof, [MarshalAs(UnmanagedType.Struct)] object bUseForms);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(4)]
        void SaveFile([MarshalAs(UnmanagedType.Struct)] object vTextFilePath, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(5)]
        void SaveMemory([MarshalAs(UnmanagedType.Struct)] ref object vBuffer, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(6)]
        void StartEngine();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(7)]
        void ShutdownEngine();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(8)]
        void SaveStream([MarshalAs(UnmanagedType.Struct)] ref object pvStream, [MarshalAs(UnmanagedType.Struct)] object vOcrResultType);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(9)]
        void SaveOcrForm([MarshalAs(UnmanagedType.Struct)] ref object pvOcrFormCollection);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(28)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ExtractBarcodes();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(29)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetEnglishString([In()] [MarshalAs(UnmanagedType.Struct)] object localizedStr);
    }
    
    /// <summary>
    /// Contract for walking the available engines and obtaining one by its identifier.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("69693801-5707-11D2-9A6E-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(4160)))]
    public interface IOcrEngineEnum {
        /// <summary>
        /// All three parameters are ref, so the identifier, description and availability flag come
        /// back in the caller's variables after the call.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(1)]
        void NextEngine([MarshalAs(UnmanagedType.Struct)] ref object OcrEngineId, [MarshalAs(UnmanagedType.Struct)] ref object szDescription, [MarshalAs(UnmanagedType.Struct)] ref object IsAvailable);

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(2)]
        void Initialize();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        void Reset();

        /// <summary>
        /// The identifier goes in by value while the engine comes back through the ref parameter,
        /// typed only as object, so the caller must cast it, for example to IOcrEngine, before use.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(4)]
        void GetOcrEngine([MarshalAs(UnmanagedType.Struct)] object OcrEngineId, [MarshalAs(UnmanagedType.Struct)] ref object OcrEngine);
    }
    
    /// <summary>
    /// Named-item collection for forms, exposed only as an accessor pair with no property
    /// declaration.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("B43F0C46-C027-11D2-9ACA-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(4160)))]
    public interface IOcrFormCollection {
        /// <summary>
        /// SpecialName with the same DispId 3 as set_Item makes the pair the get and set halves of
        /// one indexed dispatch property; C# callers still invoke get_Item and set_Item as plain
        /// methods.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialNameAttribute()]
        [DispIdAttribute(3)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_Item([MarshalAs(UnmanagedType.Struct)] object bstrName);
        
        /// <summary>
        /// Shares DispId 3 with get_Item; the name selects the item and pVal is input only.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialNameAttribute()]
        [DispIdAttribute(3)]
        void set_Item([MarshalAs(UnmanagedType.Struct)] object bstrName, [In()] [MarshalAs(UnmanagedType.Struct)] object pVal);
    }
    
    /// <summary>
    /// Enumerable collection of strings, so a foreach over it goes through the GetEnumerator
    /// declared below.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("15B7F528-6E31-4C76-9530-A4C6B3020BAE")]
    [TypeLibTypeAttribute(((short)(4288)))]
    public interface IStringCollection : System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 is the standard COM new-enumerator ID; the custom marshaler turns the returned
        /// COM enumerator into a managed IEnumerator, and "new" hides the IEnumerable method so
        /// this marshaled one is used.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Runtime-callable wrapper that carries out the engine enumeration contract through the same
    /// four DispIds.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("696937FA-5707-11D2-9A6E-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(2)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class OcrEngineEnumClass : IOcrEngineEnum, OcrEngineEnum {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(1)]
        public virtual extern void NextEngine([MarshalAs(UnmanagedType.Struct)] ref object OcrEngineId, [MarshalAs(UnmanagedType.Struct)] ref object szDescription, [MarshalAs(UnmanagedType.Struct)] ref object IsAvailable);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(2)]
        public virtual extern void Initialize();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        public virtual extern void Reset();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(4)]
        public virtual extern void GetOcrEngine([MarshalAs(UnmanagedType.Struct)] object OcrEngineId, [MarshalAs(UnmanagedType.Struct)] ref object OcrEngine);
    }
    
    /// <summary>
    /// Wrapper for the form collection; both accessors route to DispId 3 on the COM object.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("B43F0C47-C027-11D2-9ACA-00104BAD89A9")]
    [TypeLibTypeAttribute(((short)(2)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class OcrFormCollectionClass : IOcrFormCollection, OcrFormCollection {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialNameAttribute()]
        [DispIdAttribute(3)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_Item([MarshalAs(UnmanagedType.Struct)] object bstrName);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialNameAttribute()]
        [DispIdAttribute(3)]
        public virtual extern void set_Item([MarshalAs(UnmanagedType.Struct)] object bstrName, [In()] [MarshalAs(UnmanagedType.Struct)] object pVal);
    }
    
    /// <summary>
    /// Wrapper for the string collection, listing IEnumerable directly so it can be used with
    /// foreach without a cast.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("67387BCE-2F7E-4FB1-8BE8-016715FBAEE5")]
    [TypeLibTypeAttribute(((short)(2)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class StringCollectionClass : IStringCollection, StringCollection, System.Collections.IEnumerable {
        
        /// <summary>
        /// Same marshaler and DispId as the interface method, so enumerating through the class or
        /// the interface yields the same sequence.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11" +
            "d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Engine identifiers; OCR_ENGINE_MAX is one past the last listed engine, so with one engine at
    /// 0 it equals 1.
    /// </summary>
    public enum EOcrEngine {
        
        OCR_ENGINE_FINEREADER_ENGINE = 0,
        
        OCR_ENGINE_MAX = 1,
    }
    
    /// <summary>
    /// Chooses between treating input as a plain image or as a form, two values in all.
    /// </summary>
    public enum EOcrEngineMode {
        
        OCR_AS_IMAGE = 0,
        
        OCR_AS_FORM = 1,
    }
    
    /// <summary>
    /// Three levels of formatting kept on save, from none (0) through style and size (1) to all
    /// (2).
    /// </summary>
    public enum ESaveFormat {
        
        FORMATTING_SAVE_NONE = 0,
        
        FORMATTING_SAVE_STYLE_SIZE = 1,
        
        FORMATTING_SAVE_ALL = 2,
    }
    
    /// <summary>
    /// Output formats numbered 0 to 8; two names share the value 0, so converting 0 back to a name
    /// can return either one.
    /// </summary>
    public enum EExportType {
        
        AEX_OCR_RESTYPE_TEXT = 0,
        
        /// <summary>
        /// Same value as AEX_OCR_RESTYPE_TEXT, so comparisons and switches cannot tell the two
        /// apart.
        /// </summary>
        AEX_OCR_RESTYPE_ASCII = 0,
        
        AEX_OCR_RESTYPE_RTF = 1,
        
        AEX_OCR_RESTYPE_HTML = 2,
        
        AEX_OCR_RESTYPE_CSV = 3,
        
        AEX_OCR_RESTYPE_DOC = 4,
        
        AEX_OCR_RESTYPE_BIFF = 5,
        
        AEX_OCR_RESTYPE_DBF = 6,
        
        AEX_OCR_RESTYPE_PDF = 7,
        
        AEX_OCR_RESTYPE_XML = 8,
    }
}
