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
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(180)]
		void LoadSettings([MarshalAs(UnmanagedType.BStr)] string Filename);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(181)]
		void SaveSettings([MarshalAs(UnmanagedType.BStr)] string Filename);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(182)]
		void SetToDefault();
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

	[ComImport, Guid("7CD29666-1AAB-11D3-915D-006008130B2C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
	public interface _DScanFixEvents
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void Message(short MessageType, [MarshalAs(UnmanagedType.BStr)] string Message);
	}


	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed partial class _DScanFixEvents_SinkHelper : _DScanFixEvents
	{
		// Methods
		public void Message(short a, string b)
		{
			// With no handler attached, incoming messages are dropped instead of raising a
			// NullReferenceException.
			if (m_MessageDelegate != null)
				m_MessageDelegate(a, b);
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
		public const short MSG_DEBUG = 5;
		/// <summary>
		/// Page ids come in blocks of 20 per feature, with a second page numbered one above the
		/// first.
		/// </summary>
		public const short SFX_PAGE_DESKEW1 = 100;
		public const short SFX_PAGE_DESKEW2 = 101;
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
