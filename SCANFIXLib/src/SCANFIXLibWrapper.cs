/*
 * Declares the managed binding to a COM image-processing control: a dispatch interface of settings
 * and methods, an outgoing event interface, the coclass pair that lets ScanFix be created with
 * new, and the codes that its enums and messages use. Each property get or set and each method
 * call on _DScanFix goes through IDispatch using that member's DispId, with strings sent as BSTRs
 * and object parameters sent as VARIANTs. Callbacks run the other way: the component calls Message
 * on the event interface, and _DScanFixEvents_SinkHelper forwards the short message type and the
 * text to the delegate it holds, where the type can be matched against the MSG_ constants.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace SCANFIXLib
{


	/// <summary>
	/// Calls on this dispatch interface are bound through IDispatch by DispId, not by member order,
	/// so every DispId here must match the component's own numbers.
	/// </summary>
	[ComImport, Guid("7CD29665-1AAB-11D3-915D-006008130B2C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
	public interface _DScanFix
	{
		/// <summary>
		/// Settings are grouped by feature, usually as an Active switch followed by that feature's
		/// parameters. DispIds 1 through 179 run without gaps in this order, which makes a skipped
		/// or repeated number easy to spot when editing.
		/// </summary>
		[DispId(1)]
		bool DeSkewActive { get; set; }
		[DispId(2)]
		int DeSkewMinDetectLength { get; set; }
		[DispId(3)]
		int DeSkewMaxAcceptableSkew { get; set; }
		[DispId(4)]
		bool DeSkewCharacterProtection { get; set; }
		/// <summary>
		/// Enum-typed properties cross IDispatch as the enum's underlying int, so setting
		/// SXX_COLOR_BLACK here sends 1 and SXX_COLOR_WHITE sends 0. IntelligentCropBorderColor
		/// uses the same codes.
		/// </summary>
		[DispId(5)]
		enumColorType DeSkewBackgroundColor { get; set; }
		[DispId(6)]
		bool DeSkewDetectionFactorActive { get; set; }
		[DispId(7)]
		int DeSkewDetectionFactorValue { get; set; }
		/// <summary>
		/// Horizontal and vertical registration mirror each other: DispIds 8 to 22 and 23 to 37
		/// hold the same fifteen settings in the same order. A Horz DispId plus 15 therefore gives
		/// its Vert counterpart, for example RegisterHorzMinActivity at 17 and
		/// RegisterVertMinActivity at 32, with ResultantLeftMargin pairing with
		/// ResultantUpperMargin.
		/// </summary>
		[DispId(8)]
		bool RegisterHorzActive { get; set; }
		[DispId(9)]
		int RegisterHorzResultantLeftMargin { get; set; }
		[DispId(10)]
		bool RegisterHorzCentralFocus { get; set; }
		[DispId(11)]
		bool RegisterHorzAddOnly { get; set; }
		[DispId(12)]
		bool RegisterHorzIgnoreHoles { get; set; }
		[DispId(13)]
		bool RegisterHorzSkipActive { get; set; }
		[DispId(14)]
		int RegisterHorzSkipDistance { get; set; }
		[DispId(15)]
		int RegisterHorzMinBackground { get; set; }
		[DispId(16)]
		int RegisterHorzMinForeground { get; set; }
		[DispId(17)]
		int RegisterHorzMinActivity { get; set; }
		[DispId(18)]
		bool RegisterHorzToLineActive { get; set; }
		[DispId(19)]
		int RegisterHorzToLineMinLineLength { get; set; }
		[DispId(20)]
		int RegisterHorzToLineMaxLineGap { get; set; }
		[DispId(21)]
		int RegisterHorzToLineMaxLineThickness { get; set; }
		[DispId(22)]
		bool RegisterHorzToLineCheckThinLinesActive { get; set; }
		[DispId(23)]
		bool RegisterVertActive { get; set; }
		[DispId(24)]
		int RegisterVertResultantUpperMargin { get; set; }
		[DispId(25)]
		bool RegisterVertCentralFocus { get; set; }
		[DispId(26)]
		bool RegisterVertAddOnly { get; set; }
		[DispId(27)]
		bool RegisterVertIgnoreHoles { get; set; }
		[DispId(28)]
		bool RegisterVertSkipActive { get; set; }
		[DispId(29)]
		int RegisterVertSkipDistance { get; set; }
		[DispId(30)]
		int RegisterVertMinBackground { get; set; }
		[DispId(31)]
		int RegisterVertMinForeground { get; set; }
		[DispId(32)]
		int RegisterVertMinActivity { get; set; }
		[DispId(33)]
		bool RegisterVertToLineActive { get; set; }
		[DispId(34)]
		int RegisterVertToLineMinLineLength { get; set; }
		[DispId(35)]
		int RegisterVertToLineMaxLineGap { get; set; }
		[DispId(36)]
		int RegisterVertToLineMaxLineThickness { get; set; }
		[DispId(37)]
		bool RegisterVertToLineCheckThinLinesActive { get; set; }
		[DispId(38)]
		bool DotShadingActive { get; set; }
		[DispId(39)]
		bool DotShadingReport { get; set; }
		[DispId(40)]
		int DotShadingMinAreaWidth { get; set; }
		[DispId(41)]
		int DotShadingMinAreaHeight { get; set; }
		[DispId(42)]
		int DotShadingHorzSizeAdjust { get; set; }
		[DispId(43)]
		int DotShadingVertSizeAdjust { get; set; }
		[DispId(44)]
		int DotShadingMaxDotSize { get; set; }
		[DispId(45)]
		bool DotShadingHorzCharacterProtection { get; set; }
		[DispId(46)]
		bool DotShadingVertCharacterProtection { get; set; }
		[DispId(47)]
		int DotShadingMaxVerificationHeight { get; set; }
		[DispId(48)]
		int DotShadingDensity { get; set; }
		[DispId(49)]
		bool DotShadingPerformLate { get; set; }
		[DispId(50)]
		bool DeSpeckActive { get; set; }
		[DispId(51)]
		int DeSpeckHorzSize { get; set; }
		[DispId(52)]
		int DeSpeckVertSize { get; set; }
		[DispId(53)]
		bool DeSpeckHorzCharacterProtection { get; set; }
		[DispId(54)]
		bool DeSpeckVertCharacterProtection { get; set; }
		[DispId(55)]
		bool DeSpeckPerformLate { get; set; }
		[DispId(56)]
		bool IsolatedDeSpeckActive { get; set; }
		[DispId(57)]
		int IsolatedDeSpeckWidth { get; set; }
		[DispId(58)]
		int IsolatedDeSpeckHeight { get; set; }
		[DispId(59)]
		bool IsolatedDeSpeckWidthOrHeight { get; set; }
		[DispId(60)]
		bool IsolatedDeSpeck8Connected { get; set; }
		/// <summary>
		/// Line removal repeats the mirror pattern with blocks of ten: LineRemovalHorz uses DispIds
		/// 61 to 70 and LineRemovalVert uses 71 to 80, so LineRemovalHorzMaxLineGap at 66 pairs
		/// with LineRemovalVertMaxLineGap at 76.
		/// </summary>
		[DispId(61)]
		bool LineRemovalHorzActive { get; set; }
		[DispId(62)]
		bool LineRemovalHorzReport { get; set; }
		[DispId(63)]
		bool LineRemovalHorzDetectOnly { get; set; }
		[DispId(64)]
		int LineRemovalHorzMinLineLength { get; set; }
		[DispId(65)]
		int LineRemovalHorzMaxLineThickness { get; set; }
		[DispId(66)]
		int LineRemovalHorzMaxLineGap { get; set; }
		[DispId(67)]
		int LineRemovalHorzEdgeCleaning { get; set; }
		[DispId(68)]
		int LineRemovalHorzCharacterRepair { get; set; }
		[DispId(69)]
		int LineRemovalHorzMinAspect { get; set; }
		[DispId(70)]
		bool LineRemovalHorzCheckThinLinesActive { get; set; }
		[DispId(71)]
		bool LineRemovalVertActive { get; set; }
		[DispId(72)]
		bool LineRemovalVertReport { get; set; }
		[DispId(73)]
		bool LineRemovalVertDetectOnly { get; set; }
		[DispId(74)]
		int LineRemovalVertMinLineLength { get; set; }
		[DispId(75)]
		int LineRemovalVertMaxLineThickness { get; set; }
		[DispId(76)]
		int LineRemovalVertMaxLineGap { get; set; }
		[DispId(77)]
		int LineRemovalVertEdgeCleaning { get; set; }
		[DispId(78)]
		int LineRemovalVertCharacterRepair { get; set; }
		[DispId(79)]
		int LineRemovalVertMinAspect { get; set; }
		[DispId(80)]
		bool LineRemovalVertCheckThinLinesActive { get; set; }
		[DispId(81)]
		bool InverseTextActive { get; set; }
		[DispId(82)]
		bool InverseTextReport { get; set; }
		[DispId(83)]
		int InverseTextMinAreaWidth { get; set; }
		[DispId(84)]
		int InverseTextMinAreaHeight { get; set; }
		[DispId(85)]
		int InverseTextMinBlackOnEdges { get; set; }
		[DispId(86)]
		bool InverseTextPerformLate { get; set; }
		[DispId(87)]
		int InverseTextDensity { get; set; }
		[DispId(88)]
		bool ReverseColorsBeforeProcessing { get; set; }
		[DispId(89)]
		bool ReverseColorsAfterProcessing { get; set; }
		/// <summary>
		/// Besides the three fixed sizes, Smooth has two custom grow shapes and two custom erode
		/// shapes, each given as a separate width and height pair across DispIds 94 to 101.
		/// </summary>
		[DispId(90)]
		bool SmoothActive { get; set; }
		[DispId(91)]
		int SmoothGrowSize { get; set; }
		[DispId(92)]
		int SmoothErodeSize { get; set; }
		[DispId(93)]
		int SmoothSandAndFillSize { get; set; }
		[DispId(94)]
		int SmoothGrowCustom1Width { get; set; }
		[DispId(95)]
		int SmoothGrowCustom1Height { get; set; }
		[DispId(96)]
		int SmoothErodeCustom1Width { get; set; }
		[DispId(97)]
		int SmoothErodeCustom1Height { get; set; }
		[DispId(98)]
		int SmoothGrowCustom2Width { get; set; }
		[DispId(99)]
		int SmoothGrowCustom2Height { get; set; }
		[DispId(100)]
		int SmoothErodeCustom2Width { get; set; }
		[DispId(101)]
		int SmoothErodeCustom2Height { get; set; }
		[DispId(102)]
		bool ManualEdgeAdjustActive { get; set; }
		[DispId(103)]
		int ManualEdgeAdjustPixelsAddedToLeft { get; set; }
		[DispId(104)]
		int ManualEdgeAdjustPixelsAddedToTop { get; set; }
		[DispId(105)]
		int ManualEdgeAdjustPixelsAddedToRight { get; set; }
		[DispId(106)]
		int ManualEdgeAdjustPixelsAddedToBottom { get; set; }
		[DispId(107)]
		bool MagnifyActive { get; set; }
		/// <summary>
		/// MagnifyMethod sends 0 for SXX_MAGNIFY_TO_SIZE and 1 for SXX_MAGNIFY_BY_FACTOR. The
		/// resultant size pair is int, while the factor pair is double, the only floating-point
		/// properties here, carried as VT_R8 so that a factor such as 1.5 crosses without rounding.
		/// </summary>
		[DispId(108)]
		enumMagnifyMethodType MagnifyMethod { get; set; }
		[DispId(109)]
		int MagnifyResultantWidth { get; set; }
		[DispId(110)]
		int MagnifyResultantHeight { get; set; }
		[DispId(111)]
		double MagnifyHorzFactor { get; set; }
		[DispId(112)]
		double MagnifyVertFactor { get; set; }
		[DispId(113)]
		bool MagnifyHorzResolution { get; set; }
		[DispId(114)]
		bool MagnifyVertResolution { get; set; }
		[DispId(115)]
		bool SubImageActive { get; set; }
		[DispId(116)]
		int SubImageLeft { get; set; }
		[DispId(117)]
		int SubImageTop { get; set; }
		[DispId(118)]
		int SubImageRight { get; set; }
		[DispId(119)]
		int SubImageBottom { get; set; }
		[DispId(120)]
		int SubImagePad { get; set; }
		[DispId(121)]
		bool IntelligentCropActive { get; set; }
		[DispId(122)]
		enumColorType IntelligentCropBorderColor { get; set; }
		[DispId(123)]
		bool IntelligentCropLeftActive { get; set; }
		[DispId(124)]
		bool IntelligentCropTopActive { get; set; }
		[DispId(125)]
		bool IntelligentCropRightActive { get; set; }
		[DispId(126)]
		bool IntelligentCropBottomActive { get; set; }
		/// <summary>
		/// IntelligentCropRemovalMethod sends 0 for SXX_REMOVE_BORDER and 1 for SXX_CLEAR_BORDER.
		/// The ClearBorder and Remove settings that follow are kept as separate properties for each
		/// method name.
		/// </summary>
		[DispId(127)]
		enumCropMethodType IntelligentCropRemovalMethod { get; set; }
		[DispId(128)]
		int IntelligentCropClearBorderHorzNoiseFactor { get; set; }
		[DispId(129)]
		int IntelligentCropClearBorderVertNoiseFactor { get; set; }
		[DispId(130)]
		int IntelligentCropRemovePadMargin { get; set; }
		[DispId(131)]
		int IntelligentCropRemoveBorderNoiseFactor { get; set; }
		[DispId(132)]
		bool RectCropActive { get; set; }
		[DispId(133)]
		int RectCropBorderNoiseSensitivity { get; set; }
		[DispId(134)]
		int RectCropImageNoiseSensitivity { get; set; }
		[DispId(135)]
		int RectCropAdditionalBorderRemoval { get; set; }
		[DispId(136)]
		bool RectCropDeSkew { get; set; }
		[DispId(137)]
		bool ManualRotateActive { get; set; }
		/// <summary>
		/// Rotation codes are ordinals, not degrees: SXX_ROTATE_90 sends 1 and SXX_ROTATE_270 sends
		/// 3. The before and after rotations each take their own value.
		/// </summary>
		[DispId(138)]
		enumRotationType ManualRotateBeforeProcessing { get; set; }
		[DispId(139)]
		enumRotationType ManualRotateAfterProcessing { get; set; }
		[DispId(140)]
		bool AutoRotateActive { get; set; }
		[DispId(141)]
		bool AutoRotatePortrait { get; set; }
		[DispId(142)]
		bool AutoRotateUpsideDown { get; set; }
		[DispId(143)]
		bool AutoRotateRetainOriginal { get; set; }
		[DispId(144)]
		bool SetResolutionHorzActive { get; set; }
		[DispId(145)]
		int SetResolutionHorzNewValue { get; set; }
		[DispId(146)]
		bool SetResolutionVertActive { get; set; }
		[DispId(147)]
		int SetResolutionVertNewValue { get; set; }
		[DispId(148)]
		bool ManualDeSkewActive { get; set; }
		/// <summary>
		/// ManualDeSkewDirection sends 0 for SXX_CLOCKWISE and 1 for SXX_COUNTERCLOCKWISE, with the
		/// amount held separately as an int in ManualDeSkewAmount.
		/// </summary>
		[DispId(149)]
		enumDirectionType ManualDeSkewDirection { get; set; }
		[DispId(150)]
		int ManualDeSkewAmount { get; set; }
		[DispId(151)]
		bool ImageSizeReportBefore { get; set; }
		[DispId(152)]
		bool ImageSizeReportAfter { get; set; }
		[DispId(153)]
		bool ImageSizeRestoreWidthActive { get; set; }
		[DispId(154)]
		bool ImageSizeRestoreHeightActive { get; set; }
		[DispId(155)]
		bool OutputLineLengthAlignmentActive { get; set; }
		[DispId(156)]
		int OutputLineLengthAlignmentValue { get; set; }
		[DispId(157)]
		bool OutputMaximumWidthActive { get; set; }
		[DispId(158)]
		int OutputMaximumWidthValue { get; set; }
		[DispId(159)]
		bool OutputMaximumHeightActive { get; set; }
		[DispId(160)]
		int OutputMaximumHeightValue { get; set; }
		[DispId(161)]
		bool OutputChangeHeaderActive { get; set; }
		/// <summary>
		/// Header codes follow enumHeaderType's explicit numbering rather than list position:
		/// SXX_HEADER_PCX is fourth in the list but sends 6, and SXX_HEADER_CALS1 sends 11.
		/// </summary>
		[DispId(162)]
		enumHeaderType OutputChangeHeaderType { get; set; }
		[DispId(163)]
		bool OutputChangeCompressionActive { get; set; }
		/// <summary>
		/// Compression codes are explicit as well, so SXX_COMPRESSION_RUN_LENGTH sends 6 even
		/// though it is the fifth member.
		/// </summary>
		[DispId(164)]
		enumCompressionType OutputChangeCompressionType { get; set; }
		[DispId(165)]
		bool OutputChangeBitOrderActive { get; set; }
		/// <summary>
		/// Bit order and byte order each pair a switch with a two-member enum:
		/// SXX_BIT_ORDER_MSB_FIRST and SXX_BYTE_ORDER_INTEL send 0, and their partners send 1.
		/// </summary>
		[DispId(166)]
		enumBitOrderType OutputChangeBitOrderDirection { get; set; }
		[DispId(167)]
		bool OutputChangeByteOrderActive { get; set; }
		[DispId(168)]
		enumByteOrderType OutputChangeByteOrderDirection { get; set; }
		[DispId(169)]
		bool TIFFOutputPhotometricInterpretationActive { get; set; }
		/// <summary>
		/// Unlike the other output codes, the photometric interpretation value is a plain int with
		/// no enum, so any int is passed through unchecked on this side.
		/// </summary>
		[DispId(170)]
		int TIFFOutputPhotometricInterpretationValue { get; set; }
		[DispId(171)]
		bool TIFFOutputDoNotWriteSoftwareTag { get; set; }
		[DispId(172)]
		bool TIFFOutputClassFActive { get; set; }
		[DispId(173)]
		bool TIFFOutputWritePageNumberTag { get; set; }
		[DispId(174)]
		bool TIFFOutputChangeStripActive { get; set; }
		[DispId(175)]
		int TIFFOutputChangeStripLength { get; set; }
		[DispId(176)]
		bool InputFailIfEnhanced { get; set; }
		[DispId(177)]
		bool RemoveBlobActive { get; set; }
		[DispId(178)]
		int RemoveBlobMinPixels { get; set; }
		[DispId(179)]
		int RemoveBlobMinDensity { get; set; }
		/// <summary>
		/// Settings file paths go across as BSTRs; a null string is sent as a null BSTR rather than
		/// an empty one.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(180)]
		void LoadSettings([MarshalAs(UnmanagedType.BStr)] string Filename);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(181)]
		void SaveSettings([MarshalAs(UnmanagedType.BStr)] string Filename);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(182)]
		void SetToDefault();
		/// <summary>
		/// EnhanceImage names one input page, while EnhanceFile takes no page number. In both, the
		/// append flag crosses as a VARIANT_BOOL, where true is sent as -1.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(183)]
		void EnhanceImage([MarshalAs(UnmanagedType.BStr)] string InputFilename, int InputPageNumber, [MarshalAs(UnmanagedType.BStr)] string OutputFilename, bool bAppendToOutputFile);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(184)]
		void EnhanceFile([MarshalAs(UnmanagedType.BStr)] string InputFilename, [MarshalAs(UnmanagedType.BStr)] string OutputFilename, bool bAppendToOutputFile);
		/// <summary>
		/// Both buffers travel as VARIANTs. The output buffer and all its dimensions are passed by
		/// reference so the component can return an image whose size or resolution differs from the
		/// input, for example after cropping or rotating. Bytes per line is passed apart from width
		/// because rows may carry padding.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(185)]
		void EnhanceMemory([MarshalAs(UnmanagedType.Struct)] object InputMemory, int InputWidth, int InputHeight, int InputXResolution, int InputYResolution, int InputBytesPerLine, [MarshalAs(UnmanagedType.Struct)] ref object OutputMemory, ref int OutputWidth, ref int OutputHeight, ref int OutputXResolution, ref int OutputYResolution, ref int OutputBytesPerLine);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(186)]
		void Configure();
		/// <summary>
		/// bUserCanceled is passed by reference so the component can report whether the dialog was
		/// dismissed.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(187)]
		void ConfigureCustom([MarshalAs(UnmanagedType.Struct)] object ArrayOfPageNumbers, ref bool bUserCanceled);
		/// <summary>
		/// -552 is the standard COM DISPID_ABOUTBOX, so this slot is fixed by convention rather
		/// than by the 180-187 range used above.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
	}

	/// <summary>
	/// This is the outgoing interface that the component calls back on. Unlike _DScanFix it is not
	/// marked hidden, and _DScanFixEvents_SinkHelper implements it so that those calls reach
	/// managed code.
	/// </summary>
	[ComImport, Guid("7CD29666-1AAB-11D3-915D-006008130B2C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
	public interface _DScanFixEvents
	{
		/// <summary>
		/// MessageType arrives as a 16-bit short, which is why the MSG_ constants are declared
		/// short. The text arrives as a BSTR and is converted to a string before the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void Message(short MessageType, [MarshalAs(UnmanagedType.BStr)] string Message);
	}

	/// <summary>
	/// Its parameters match _DScanFixEvents.Message exactly, so the sink can pass both values
	/// through unchanged. ComVisible(false) keeps it out of anything exported to COM.
	/// </summary>
	[ComVisible(false)]
	public delegate void _DScanFixEvents_MessageEventHandler(short MessageType, string Message);

	/// <summary>
	/// ComEventInterface tells the runtime which provider type handles event adds and removes on
	/// this interface. A statement such as scanFix.Message += handler is therefore routed to
	/// _DScanFixEvents_EventProvider rather than to the COM object.
	/// </summary>
	[ComEventInterface(typeof(_DScanFixEvents), typeof(_DScanFixEvents_EventProvider)), ComVisible(false)]
	public interface _DScanFixEvents_Event
	{
		event _DScanFixEvents_MessageEventHandler Message;
	}

	/// <summary>
	/// The control's coclass: "New ScanFix" creates ScanFixClass, whose class ID is the one AxScanFix hosts.
	/// </summary>
	[ComImport, Guid("7CD29665-1AAB-11D3-915D-006008130B2C"), CoClass(typeof(ScanFixClass))]
	public interface ScanFix : _DScanFix, _DScanFixEvents_Event
	{
	}

	/// <summary>
	/// The body is empty because ComImport makes the runtime create the object from this Guid.
	/// ClassInterfaceType.None exposes no class interface of its own, and ComSourceInterfaces names
	/// _DScanFixEvents as the interface its events arrive on.
	/// </summary>
	[ComImport, Guid("7CD29667-1AAB-11D3-915D-006008130B2C"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces(typeof(_DScanFixEvents))]
	public class ScanFixClass
	{
	}


	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed partial class _DScanFixEvents_SinkHelper : _DScanFixEvents
	{
		/// <summary>
		/// This is a public field with no accessor, so any holder of the sink can read or overwrite
		/// it directly.
		/// </summary>
		public int m_dwCookie;
		/// <summary>
		/// One delegate field holds every handler: a combined multicast delegate runs each handler
		/// in turn, while plain assignment replaces whatever was there.
		/// </summary>
		public _DScanFixEvents_MessageEventHandler m_MessageDelegate;

		// Methods
		public void Message(short messageType, string message)
		{
			// With no handler attached, incoming messages are dropped instead of raising a
			// NullReferenceException.
			if (m_MessageDelegate != null)
				m_MessageDelegate(messageType, message);
		}

		/// <summary>
		/// Internal, so only this assembly creates sinks. The sink starts with no cookie and no
		/// handler.
		/// </summary>
		internal _DScanFixEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_MessageDelegate = null;
		}
		
	}

	/// <summary>
	/// The class is abstract and has only const members, so it is not instantiated and its values
	/// are read as constants.MSG_INFO. C# copies const values into each calling assembly at build
	/// time, so a changed value here reaches callers only once they are rebuilt.
	/// </summary>
	public abstract class constants
	{
		/// <summary>
		/// These values are compared against the short MessageType passed to the Message event, so
		/// they must keep the short type.
		/// </summary>
		public const short MSG_INIT = 0;
		public const short MSG_INFO = 1;
		public const short MSG_REPORT = 2;
		public const short MSG_WARN = 3;
		public const short MSG_ERROR = 4;
		/// <summary>
		/// MSG_DEBUG is the highest message code at 5, so a MessageType outside 0 to 5 matches none
		/// of these constants.
		/// </summary>
		public const short MSG_DEBUG = 5;
		/// <summary>
		/// Page ids come in blocks of 20 per feature, with a second page numbered one above the
		/// first.
		/// </summary>
		public const short SFX_PAGE_DESKEW1 = 100;
		public const short SFX_PAGE_DESKEW2 = 101;
		/// <summary>
		/// Register has a general page at 120 plus separate Horz and Vert pages at 140 and 160, the
		/// same split that LineRemoval uses at 200, 220 and 240.
		/// </summary>
		public const short SFX_PAGE_REGISTER1 = 120;
		public const short SFX_PAGE_REGISTERHORZ1 = 140;
		public const short SFX_PAGE_REGISTERVERT1 = 160;
		public const short SFX_PAGE_NOISE1 = 180;
		public const short SFX_PAGE_NOISE2 = 181;
		public const short SFX_PAGE_LINEREMOVAL1 = 200;
		public const short SFX_PAGE_LINEREMOVAL2 = 201;
		public const short SFX_PAGE_LINEREMOVALHORZ1 = 220;
		public const short SFX_PAGE_LINEREMOVALVERT1 = 240;
		public const short SFX_PAGE_INVERSETEXT1 = 260;
		public const short SFX_PAGE_INVERSETEXT2 = 261;
		public const short SFX_PAGE_REVERSECOLORS1 = 280;
		public const short SFX_PAGE_GROWERODE1 = 300;
		public const short SFX_PAGE_GROWERODE2 = 301;
		public const short SFX_PAGE_MANUALCROP1 = 320;
		public const short SFX_PAGE_MAGNIFY1 = 340;
		public const short SFX_PAGE_SUBIMAGE1 = 360;
		public const short SFX_PAGE_INTELLIGENTCROP1 = 380;
		public const short SFX_PAGE_INTELLIGENTCROP2 = 381;
		public const short SFX_PAGE_MANUALROTATE1 = 400;
		public const short SFX_PAGE_AUTOROTATE1 = 420;
		public const short SFX_PAGE_RECTANGLECROP1 = 440;
		public const short SFX_PAGE_MANUALRESOLUTION1 = 460;
		public const short SFX_PAGE_MANUALDESKEW1 = 480;
		public const short SFX_PAGE_BLOBREMOVAL1 = 500;
		public const short SFX_PAGE_IMAGE_SIZE1 = 520;
		public const short SFX_PAGE_OUTPUT1 = 540;
		public const short SFX_PAGE_TIFF_OUTPUT1 = 560;
		public const short SFX_PAGE_INPUT1 = 580;
		/// <summary>
		/// ALL and TYPICAL, at 1000 and 1001, lie above the last feature block, which starts at
		/// 580, so neither can be confused with a single feature's page.
		/// </summary>
		public const short SFX_PAGE_ALL = 1000;
		public const short SFX_PAGE_TYPICAL = 1001;
	}
	/// <summary>
	/// Members without explicit values number from 0 in declaration order, so reordering them
	/// changes the codes sent to the component.
	/// </summary>
	public enum enumByteOrderType
	{
		SXX_BYTE_ORDER_INTEL,
		SXX_BYTE_ORDER_MOTOROLA

	}
	public enum enumBitOrderType
	{
		SXX_BIT_ORDER_MSB_FIRST,
		SXX_BIT_ORDER_LSB_FIRST

	}
	public enum enumColorType
	{
		SXX_COLOR_WHITE,
		SXX_COLOR_BLACK

	}
	public enum enumDirectionType
	{
		SXX_CLOCKWISE,
		SXX_COUNTERCLOCKWISE

	}
	public enum enumRotationType
	{
		/// <summary>
		/// SXX_ROTATE_NONE takes 0, so default(enumRotationType) means no rotation.
		/// </summary>
		SXX_ROTATE_NONE,
		SXX_ROTATE_90,
		SXX_ROTATE_180,
		SXX_ROTATE_270

	}
	public enum enumCompressionType
	{
		/// <summary>
		/// The explicit values skip 5 and must stay as they are. Renumbering would send the wrong
		/// compression code.
		/// </summary>
		SXX_COMPRESSION_NONE = 1,
		SXX_COMPRESSION_MODIFIED_GROUP3 = 2,
		SXX_COMPRESSION_GROUP3 = 3,
		SXX_COMPRESSION_GROUP4 = 4,
		SXX_COMPRESSION_RUN_LENGTH = 6

	}
	public enum enumMagnifyMethodType
	{
		SXX_MAGNIFY_TO_SIZE,
		SXX_MAGNIFY_BY_FACTOR

	}
	public enum enumCropMethodType
	{
		SXX_REMOVE_BORDER,
		SXX_CLEAR_BORDER

	}
	public enum enumHeaderType
	{
		/// <summary>
		/// The values skip 2 and 3. The members from SEQUOIA through BMP continue implicitly as 5
		/// to 9, and CALS1 jumps to 11.
		/// </summary>
		SXX_HEADER_TIFF = 1,
		SXX_HEADER_LASERDATA = 4,
		SXX_HEADER_SEQUOIA,
		SXX_HEADER_PCX,
		SXX_HEADER_DCX,
		SXX_HEADER_JTFAX,
		SXX_HEADER_BMP,
		SXX_HEADER_CALS1 = 11

	}
}
