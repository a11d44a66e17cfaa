/*
 * Declares .NET views of an OCR engine's dispatch interfaces, its coclasses, its progress event
 * plumbing and its enums, plus a remoting-based way to activate FnEngineClass. Constructing
 * FnEngineClass, directly or through new FnEngine() via CoClass, runs
 * EngineServerAttribute.CreateInstance. That method gets a server object from
 * Interaction.CreateObject and returns a transparent proxy built by EngineServerProxy. Later calls
 * on that proxy arrive as messages, which the proxy matches by name and parameter types against
 * the server's runtime type and invokes by reflection, returning the argument array so ref and out
 * values flow back. FnEngineEvents_SinkHelper passes ReportPercentage calls on to a stored
 * delegate, and BlockClass and BlocksClass are ComImport classes with no EngineServer attribute.
 */
namespace FnEngineLib {

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

/// <summary>
/// Dispatch-only source interface. Because terminate is passed by reference, a value the
/// implementation writes into it is what its caller reads after the call returns.
/// </summary>
[ComImport, Guid("DDA993F1-7BA9-11D2-B44B-008048AE8D99"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(4224)]
public interface FnEngineEvents
{
    //
    // Methods:
    //

    [DispId(1)]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ReportPercentage([In] int percent, [In, Out] ref bool terminate);
}

//=========================================================================

[ComVisible(false)]
public delegate void FnEngineEvents_ReportPercentageEventHandler([In] int percent, [In, Out] ref bool terminate);

/// <summary>
/// ComEventInterface pairs this event view with the source interface FnEngineEvents and names
/// FnEngineEvents_EventProvider as the type that handles adding and removing handlers.
/// </summary>
[ComEventInterface(typeof(FnEngineLib.FnEngineEvents), typeof(FnEngineLib.FnEngineEvents_EventProvider))]
[ComVisible(false)]
[TypeLibType(16)]
public interface FnEngineEvents_Event
{
    /// <summary>
    /// When several handlers form one multicast delegate, they share the ref terminate, so each
    /// handler sees the value the previous one left.
    /// </summary>
    event FnEngineEvents_ReportPercentageEventHandler ReportPercentage;
}

//=========================================================================

/// <summary>
/// Coclass interfaces: "New FnEngine", "New Block" and "New Blocks" create the classes named in
/// CoClass, each seen through its default interface.
/// </summary>
[ComImport, Guid("DDA99400-7BA9-11D2-B44B-008048AE8D99"), CoClass(typeof(FnEngineClass))]
public interface FnEngine : IFnEngine, FnEngineEvents_Event
{
}

/// <summary>
/// Block has the same GUID as IFnBlock, and Blocks has the same GUID as IFnBlocks, so each coclass
/// interface and its default interface name one interface identity.
/// </summary>
[ComImport, Guid("DDA99403-7BA9-11D2-B44B-008048AE8D99"), CoClass(typeof(BlockClass))]
public interface Block : IFnBlock
{
}

/// <summary>
/// new Blocks() compiles to new BlocksClass(), a ComImport class, so it does not go through
/// EngineServerAttribute.
/// </summary>
[ComImport, Guid("DDA99402-7BA9-11D2-B44B-008048AE8D99"), CoClass(typeof(BlocksClass))]
public interface Blocks : IFnBlocks
{
}

/// <summary>
/// Coclass wrapper: creating it activates the engine registered under the ProgId
/// "FnEngineLib.FnEngine" (there is no COM here, see EngineServerAttribute), and
/// ComSourceInterfaces lets ReportPercentage handlers be attached as .NET events.
/// </summary>
[EngineServer("FnEngineLib.FnEngine")]
[ClassInterface(ClassInterfaceType.None)]
[ComSourceInterfaces(typeof(FnEngineLib.FnEngineEvents))]
[Guid("DDA993F2-7BA9-11D2-B44B-008048AE8D99")]
[TypeLibType(34)]
public class FnEngineClass : ContextBoundObject, IFnEngine, FnEngine, FnEngineEvents_Event
{
    /// <summary>
    /// On a proxied instance, attaching or removing a handler arrives as an add_ReportPercentage or
    /// remove_ReportPercentage message, resolved by name on the server like any other member.
    /// </summary>
    public virtual extern event FnEngineEvents_ReportPercentageEventHandler ReportPercentage;

    /// <summary>
    /// Accessors travel the same way: reading this property sends get_ImageFileName with no
    /// arguments, and assigning it sends set_ImageFileName with the new string.
    /// </summary>
    public virtual extern string ImageFileName { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

    public virtual extern bool ShowErrorMessages { get; set; }

    public virtual extern FnEngineLib.TEXT_TYPE TextType { get; set; }

    public virtual extern FnEngineLib.RECOGNITION_LANGUAGE RecognitionLanguage { get; set; }

    public virtual extern FnEngineLib.PAGE_LAYOUT_TYPE LayoutType { get; set; }

    public virtual extern bool EmptyLineBetweenParagraphs { get; set; }

    public virtual extern bool ScanMultipage { get; set; }

    public virtual extern bool DetectPageOrientation { get; set; }

    public virtual extern bool KeepPictures { get; set; }

    public virtual extern bool AppendToEnd { get; set; }

    /// <summary>
    /// isFineImage is filled in at the call site, so OpenImage(path) sends two arguments, path and
    /// false, and the matching server method must take both.
    /// </summary>
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void OpenImage([In, MarshalAs(UnmanagedType.BStr)] string pVal, [In] bool isFineImage = false);

    [DispId(27)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void RotateImage([In] FnEngineLib.ROTATION_TYPE angle);

    [DispId(28)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ClearImage();

    [DispId(29)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void InvertImage();

    /// <summary>
    /// Analyze, Recognize and AnalyzeRecognize reach the server as separate messages, and nothing
    /// on this side enforces an order between them.
    /// </summary>
    [DispId(30)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void AnalyzeRecognize();

    [DispId(31)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Analyze();

    [DispId(32)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Recognize();

    [DispId(33)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Export([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In] FnEngineLib.EXPORT_FILE_FORMAT format);

    /// <summary>
    /// Because fileName is ref and the proxy returns the whole argument array as out arguments, a
    /// string the server writes into this slot replaces the caller's variable.
    /// </summary>
    [DispId(41)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SaveClipboardBitmapIntoFile([In, MarshalAs(UnmanagedType.BStr)] ref string fileName);

    /// <summary>
    /// After the call, the caller's fileNames variable holds whatever the server left in that
    /// argument slot.
    /// </summary>
    [DispId(42)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SplitMultipageImage([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In, MarshalAs(UnmanagedType.BStr)] string destDir, [In, Out] ref Array fileNames);

    [DispId(43)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void GetScannerNames([In, Out] ref Array fileNames);

    /// <summary>
    /// Being out, fileNames gets its value only from the server's write to that slot.
    /// </summary>
    [DispId(44)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ScanImages([In, MarshalAs(UnmanagedType.BStr)] string scannerName, out Array fileNames);

    [DispId(45)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SetGroupRecognitionLanguage([In] ref Array langauges);

    [DispId(46)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SaveImage([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In] FnEngineLib.IMAGE_FILE_FORMAT format);

    [DispId(47)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void ExportToPDF([In, MarshalAs(UnmanagedType.BStr)] string fileName);

    [DispId(48)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SaveImagesToMultiTIFF([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In] ref Array fileNames, [In] FnEngineLib.IMAGE_FILE_FORMAT format);

    [DispId(49)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SetUseTwainUI([In, MarshalAs(UnmanagedType.BStr)] string scannerName, [In] bool val);

    [DispId(50)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern bool GetUseTwainUI([In, MarshalAs(UnmanagedType.BStr)] string scannerName);

    [DispId(51)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SetShowOptionsBeforeScan([In, MarshalAs(UnmanagedType.BStr)] string scannerName, [In] bool val);

    [DispId(52)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern bool GetShowOptionsBeforeScan([In, MarshalAs(UnmanagedType.BStr)] string scannerName);

    [DispId(53)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern bool GetCanChangeUI([In, MarshalAs(UnmanagedType.BStr)] string scannerName);

    /// <summary>
    /// The returned number is cast to SCANNER_TYPE, and a value with no named member still converts
    /// without error.
    /// </summary>
    [DispId(54)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern FnEngineLib.SCANNER_TYPE GetScannerType([In, MarshalAs(UnmanagedType.BStr)] string scannerName);

    [DispId(56)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public virtual extern string GetLanguageDisplayName([In] FnEngineLib.RECOGNITION_LANGUAGE lang);

    [DispId(58)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SetRecognitionLanguageByName([In, MarshalAs(UnmanagedType.BStr)] string val);

    /// <summary>
    /// AnalyzeRect takes top, left, right, bottom, while SetRect and Blocks.Add take left, top,
    /// right, bottom. A rectangle with left 10 and top 20 is AnalyzeRect(20, 10, r, b) but
    /// SetRect(10, 20, r, b).
    /// </summary>
    [DispId(59)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void AnalyzeRect([In] int top, [In] int left, [In] int right, [In] int bottom);

    [DispId(60)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void AnalyzeBlock([In] int blockNumber);

    [DispId(61)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void RecognizeBlock([In] int blockNumber);

    [DispId(62)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SavePreprocessedImage([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In] FnEngineLib.IMAGE_FILE_FORMAT format);
}

//=========================================================================

/// <summary>
/// Activates a coclass without COM: "new" on the class gives a proxy that hands each call, by
/// member name and signature, to the engine class whose ProgId (or full name) is progId, which
/// CreateObject finds among the program's assemblies.
/// </summary>
[AttributeUsage(AttributeTargets.Class)]
internal sealed class EngineServerAttribute : System.Runtime.Remoting.Proxies.ProxyAttribute
{
    /// <summary>
    /// Given once in the attribute and reused for every construction of the attributed class.
    /// </summary>
    private readonly string progId;

    public EngineServerAttribute(string progId)
    {
        this.progId = progId;
    }

    /// <summary>
    /// The runtime calls this instead of the ordinary allocation when code uses new on an
    /// attributed ContextBoundObject subclass, so each new FnEngineClass() gets its own server
    /// object and proxy.
    /// </summary>
    public override MarshalByRefObject CreateInstance(Type serverType)
    {
        // If CreateObject throws, the exception escapes from the new expression and no proxy is
        // made.
        object server = Microsoft.VisualBasic.Interaction.CreateObject(this.progId);
        // The proxy impersonates serverType, so it casts to FnEngineClass and its interfaces
        // whatever the real type of server is.
        return (MarshalByRefObject)new EngineServerProxy(serverType, server).GetTransparentProxy();
    }
}

/// <summary>
/// Forwards every message on its transparent proxy to the single server object. It takes no lock,
/// so concurrent callers reach the server concurrently.
/// </summary>
internal sealed class EngineServerProxy : System.Runtime.Remoting.Proxies.RealProxy
{
    private readonly object server;

    /// <summary>
    /// base(serverType) fixes the type the transparent proxy presents to callers.
    /// </summary>
    public EngineServerProxy(Type serverType, object server) : base(serverType)
    {
        this.server = server;
    }

    public override System.Runtime.Remoting.Messaging.IMessage Invoke(System.Runtime.Remoting.Messaging.IMessage msg)
    {
        // The first message is the constructor call made by new. Answering it with the proxy
        // itself makes new return this proxy without forwarding the construction anywhere.
        System.Runtime.Remoting.Activation.IConstructionCallMessage construction = msg as System.Runtime.Remoting.Activation.IConstructionCallMessage;
        if (construction != null)
            return System.Runtime.Remoting.Services.EnterpriseServicesHelper.CreateConstructionReturnMessage(construction, (MarshalByRefObject)this.GetTransparentProxy());
        // Every other message is treated as a method call, and a message of any other kind makes
        // this cast throw InvalidCastException.
        System.Runtime.Remoting.Messaging.IMethodCallMessage call = (System.Runtime.Remoting.Messaging.IMethodCallMessage)msg;
        // This same array is later reported as the out arguments, so server writes to ref and out
        // slots reach the caller.
        object[] args = call.Args;
        // Lookup uses the server's runtime type, the exact member name including get_, set_ or
        // add_ prefixes, and the called parameter types, so a ref Array parameter matches only a
        // public server method that also takes ref Array.
        System.Reflection.MethodInfo method = this.server.GetType().GetMethod(call.MethodName, (Type[])call.MethodSignature);
        // A missing match is thrown at the caller as NotSupportedException naming the server type
        // and member, for example "... has no RotateImage.".
        if (method == null)
            return new System.Runtime.Remoting.Messaging.ReturnMessage(new NotSupportedException(this.server.GetType().FullName + " has no " + call.MethodName + "."), call);
        try {
            // Reflection wraps exceptions from the server method in TargetInvocationException.
            // Exceptions raised by Invoke itself, such as an argument mismatch, are not caught
            // here and leave this method.
            object result = method.Invoke(this.server, args);
            // outArgsCount is args.Length, so every argument, whether it was modified or not, is
            // returned, together with the caller's logical call context.
            return new System.Runtime.Remoting.Messaging.ReturnMessage(result, args, args.Length, call.LogicalCallContext, call);
        }
        catch (System.Reflection.TargetInvocationException ex) {
            // Unwrapping InnerException lets the caller see the server's own exception instead of
            // the reflection wrapper.
            return new System.Runtime.Remoting.Messaging.ReturnMessage(ex.InnerException, call);
        }
    }
}

//=========================================================================

[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FHidden)]
public sealed class FnEngineEvents_SinkHelper : FnEngineEvents
{
    public int m_dwCookie = 0;
    /// <summary>
    /// Holds the handler chain that ReportPercentage calls on.
    /// </summary>
    public FnEngineEvents_ReportPercentageEventHandler m_ReportPercentageDelegate = null;

    /// <summary>
    /// The constructor is internal, so only this assembly creates sinks.
    /// </summary>
    internal FnEngineEvents_SinkHelper()
    {
    }

    public void ReportPercentage(int percent, ref bool terminate)
    {
        // With no delegate stored, the call does nothing and terminate returns holding the
        // caller's original value.
        if (m_ReportPercentageDelegate != null)
            m_ReportPercentageDelegate(percent, ref terminate);
    }
}

//=========================================================================

[ComImport, Guid("DDA993F5-7BA9-11D2-B44B-008048AE8D99"), ClassInterface(ClassInterfaceType.None)]
public class BlockClass : IFnBlock, Block
{
    /// <summary>
    /// The getters take a block number and each returns one edge. There is no get_left, so a
    /// block's left edge cannot be read through Block.
    /// </summary>
    [DispId(5)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern int get_top([In] int number);

    [DispId(6)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern int get_right([In] int number);

    [DispId(7)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern int get_bottom([In] int number);

    /// <summary>
    /// Unlike the getters, SetRect takes no block number.
    /// </summary>
    [DispId(12)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void SetRect([In] int left, [In] int top, [In] int right, [In] int bottom);
}

//=========================================================================

[ComImport, Guid("DDA993F4-7BA9-11D2-B44B-008048AE8D99"), ClassInterface(ClassInterfaceType.None)]
public class BlocksClass : IFnBlocks, Blocks
{
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Renumber([In] int from, [In] int to);

    /// <summary>
    /// The block number comes first, then the edges as left, top, right, bottom, then a BLOCK_TYPE
    /// such as BT_TABLE (2).
    /// </summary>
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Add([In] int number, [In] int left, [In] int top, [In] int right, [In] int bottom, [In] FnEngineLib.BLOCK_TYPE Type);

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void Remove([In] int number);

    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    public virtual extern void RemoveAll();
}

//=========================================================================

[ComImport, Guid("DDA99402-7BA9-11D2-B44B-008048AE8D99"), TypeLibType(4304), InterfaceType(ComInterfaceType.InterfaceIsDual)]
public interface IFnBlocks
{
    //
    // Methods:
    //

    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Renumber([In] int from, [In] int to);

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Add([In] int number, [In] int left, [In] int top, [In] int right, [In] int bottom, [In] FnEngineLib.BLOCK_TYPE Type);

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Remove([In] int number);

    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RemoveAll();
}

//=========================================================================

[ComImport, Guid("DDA99403-7BA9-11D2-B44B-008048AE8D99"), TypeLibType(4304)]
public interface IFnBlock
{
    //
    // Methods:
    //

    [DispId(5)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int get_top([In] int number);

    [DispId(6)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int get_right([In] int number);

    [DispId(7)]
    [SpecialName]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int get_bottom([In] int number);

    /// <summary>
    /// DispIds 5, 6, 7 and 12 match BlockClass, so late-bound calls by DispId reach the same
    /// members through either type.
    /// </summary>
    [DispId(12)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void SetRect([In] int left, [In] int top, [In] int right, [In] int bottom);
}

//=========================================================================

[Guid("DDA993D5-7BA9-11D2-B44B-008048AE8D99")]
public enum BLOCK_TYPE
{
    /// <summary>
    /// Values run from 0 to 4 with no gaps, and Blocks.Add takes one of them as its last argument.
    /// </summary>
    BT_TEXT = 0,
    BT_IMAGE = 1,
    BT_TABLE = 2,
    BT_EXCLUDED = 3,
    BT_BAR_CODE = 4,
}

[Guid("DDA993D9-7BA9-11D2-B44B-008048AE8D99")]
public enum BORDER_LINE_TYPE
{
    BLT_NONE = 0,
    BLT_NORMAL = 1,
    BLT_DOT = 2,
}

/// <summary>
/// Two values, 0 and 1, one for each direction between original and preprocessed coordinates.
/// </summary>
[Guid("DDA993E1-7BA9-11D2-B44B-008048AE8D99")]
public enum CONVERT_DIRECTION
{
    CD_ORIGINAL_TO_PREPROCESSED = 0,
    CD_PREPROCESSED_TO_ORIGINAL = 1,
}

[Guid("DDA993DF-7BA9-11D2-B44B-008048AE8D99")]
public enum DBF_CODE_PAGE
{
    DCP_Auto = 0,
    DCP_US_MSDOS = 1,
    DCP_LatinI_MSDOS = 2,
    DCP_Russian_MSDOS = 3,
    DCP_Baltic_MSDOS = 4,
    DCP_Turkish_IBM = 5,
    DCP_Slavic_MSDOS = 6,
    DCP_Greek_737 = 7,
    DCP_Greek_869 = 8,
    DCP_Tatar_MSDOS = 9,
}

/// <summary>
/// Ordered from 0 to 3, so a higher value names a more thorough level.
/// </summary>
[Guid("DDA993DC-7BA9-11D2-B44B-008048AE8D99")]
public enum ERROR_LEVEL
{
    EL_NO_HIGHLIGHT = 0,
    EL_SCANTY = 1,
    EL_STANDARD = 2,
    EL_THOROUGH = 3,
}

/// <summary>
/// Several names share each value from 0 to 9. Only the number reaches the engine, so
/// FF_SEMI_COLON_SEPARATED_CSV and EXPORT_FORMAT_TOPAZ both send 3, the same as EFF_TEXT_UNICODE.
/// </summary>
[Guid("DDA993D1-7BA9-11D2-B44B-008048AE8D99")]
public enum EXPORT_FILE_FORMAT
{
    EFF_RTF = 0,
    EFF_TEXT_WIN = 1,
    EFF_TEXT_DOS = 2,
    EFF_TEXT_UNICODE = 3,
    EFF_BIFF = 4,
    EFF_CSV = 5,
    EFF_CSV_DOS = 6,
    EFF_CSV_UNICODE = 7,
    EFF_DBF = 8,
    EFF_HTML = 9,
    // The same formats under the names the callers use.
    FF_RTF = 0, FF_TEXT_WINDOWS = 1, FF_TEXT_DOS = 2, FF_TEXT_UNICODE = 3, FF_BIF = 4,
    /// <summary>
    /// Because values repeat, Enum.ToString or Enum.GetName on such a value may return any of its
    /// names, so compare and store these as numbers rather than names.
    /// </summary>
    FF_CSV = 5, FF_CSV_DOS = 6, FF_CSV_UNICODE = 7, FF_DBASE = 8, FF_HTML_30 = 9,
    FF_EXPORT_RTF = 0, FF_EXPORT_TXT = 1, FF_EXPORT_TEXT_PAYLOAD_ONLY = 2, FF_SEMI_COLON_SEPARATED_CSV = 3, FF_EXPORT_BIF = 4,
    FF_EXPORT_DATA_CSV = 5, FF_EXPORT_FULL_CSV = 6, FF_EXPORT_FULL_ROW_CSV = 7, FF_EXPORT_DBF = 8, FF_EXPORT_HTML = 9,
    /// <summary>
    /// The alias groups do not line up by name: FF_EXPORT_TXT is 1, like EFF_TEXT_WIN, but
    /// EXPORT_FORMAT_TXT is 2, like EFF_TEXT_DOS.
    /// </summary>
    EXPORT_FORMAT_RTF = 0, EXPORT_FORMAT_ED = 1, EXPORT_FORMAT_TXT = 2, EXPORT_FORMAT_TOPAZ = 3, EXPORT_FORMAT_WPF = 4,
    EXPORT_FORMAT_XLS = 5, EXPORT_FORMAT_QBA = 6, EXPORT_FORMAT_WK = 7, EXPORT_FORMAT_DBF = 8, EXPORT_FORMAT_HTML = 9,
}

[Guid("DDA993DB-7BA9-11D2-B44B-008048AE8D99")]
public enum EXPORT_PAPER_FORMAT
{
    EPF_A4 = 0,
    EPF_LETTER = 1,
}

[Guid("DDA993D7-7BA9-11D2-B44B-008048AE8D99")]
public enum FONT_TYPE
{
    FT_SERIF = 0,
    FT_SANS_SERIF = 1,
    FT_MONOSPACE = 2,
    FT_NARROW = 3,
}

[Guid("DDA993E5-7BA9-11D2-B44B-008048AE8D99")]
public enum HANDPRINT_LAYOUT
{
    HL_SIMPLE_TEXT = 0,
    HL_SIMPLE_MONOSPACE = 1,
    HL_UNDERLINED = 2,
    HL_TEXT_IN_BOXES = 3,
    HL_COMB = 4,
    HL_COMB_IN_BOX = 5,
    HL_SQUARED = 6,
    HL_ISOLATED_BOXES = 7,
}

[Guid("DDA993E0-7BA9-11D2-B44B-008048AE8D99")]
public enum HTML_CODE_PAGE
{
    HCP_AutoISO = 0,
    HCP_AutoANSI = 1,
    HCP_Latin = 2,
    HCP_Cyrillic = 3,
    HCP_EasternEuropean = 4,
    HCP_Baltic = 5,
    HCP_Turkish = 6,
    HCP_Greek = 7,
    HCP_Tatar = 8,
    /// <summary>
    /// ISO values are not the base value plus a fixed offset. HCP_Latin 2 pairs with HCP_Latin_ISO
    /// 9, but HCP_Cyrillic 3 pairs with HCP_Cyrillic_ISO 13, and HCP_KOI8 (15) has no non-ISO pair.
    /// </summary>
    HCP_Latin_ISO = 9,
    HCP_EasternEuropean_ISO = 10,
    HCP_Turkish_ISO = 11,
    HCP_Baltic_ISO = 12,
    HCP_Cyrillic_ISO = 13,
    HCP_Greek_ISO = 14,
    HCP_KOI8 = 15,
}

}
