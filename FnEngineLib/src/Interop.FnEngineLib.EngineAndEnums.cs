/*
 * Declares the .NET view of a COM engine library. The enums give named integer values for the
 * engine's parameters, properties and return values. IFnEngine and IFnImageInfo describe the
 * engine's interfaces, and the runtime forwards each call to the COM object behind them. ImageInfo
 * and ImageInfoClass let callers create an image-info object with "new" and call it through
 * IFnImageInfo. The numbers, GUIDs and member order here must match the COM side, because calls
 * and values are matched on them and not on the .NET names.
 */
namespace FnEngineLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// The interface carries the GUID of its default interface IFnImageInfo, and CoClass lets callers write
    /// "new ImageInfo()", which the runtime turns into creating ImageInfoClass. The class identifier
    /// stays on ImageInfoClass.
    /// </summary>
    [Guid("DDA99401-7BA9-11D2-B44B-008048AE8D99")]
    [CoClass(typeof(ImageInfoClass))]
    [ComImport()]
    public interface ImageInfo : IFnImageInfo
    {
    }
    
    /// <summary>
    /// ComImport means the runtime does not implement this interface; a cast to it queries the COM
    /// object for this GUID. ImageInfo shares the GUID, so both names reach the same COM interface.
    /// DispId values identify each method for late-bound calls.
    /// </summary>
    [ComImport()]
    [TypeLibType((short)4304)]
    [Guid("DDA99401-7BA9-11D2-B44B-008048AE8D99")]
    public interface IFnImageInfo
    {
        /// <summary>
        /// Both ref values are read by the engine and then overwritten in place, so the caller's
        /// variables hold the converted point after the call. direction selects which way the
        /// conversion runs.
        /// </summary>
        [DispId(8)]
        void ConvertPointCoordinate([In, Out] ref int left, [In, Out] ref int top, [In] CONVERT_DIRECTION direction);
        
        /// <summary>
        /// All four edges are converted in place, as in ConvertPointCoordinate. The order here is
        /// left, top, right, bottom, which differs from AnalyzeRect's order.
        /// </summary>
        [DispId(9)]
        void ConvertRectCoordinate([In, Out] ref int left, [In, Out] ref int top, [In, Out] ref int right, [In, Out] ref int bottom, [In] CONVERT_DIRECTION direction);
    }
    
    /// <summary>
    /// Enum values cross COM as plain integers, so each number must equal the library's value. The
    /// gaps after 7 (13, 15, 20, 23) must stay as written, and renumbering any member would make
    /// the engine read a different value.
    /// </summary>
    [Guid("DDA993D0-7BA9-11D2-B44B-008048AE8D99")]
    public enum MESSAGE_LANGUAGE
    {
        ML_ENGLISH = 0,
        ML_RUSSIAN = 1,
        ML_GERMAN = 2,
        ML_FRENCH = 3,
        ML_UKRAINIAN = 4,
        ML_SPANISH = 5,
        ML_ITALIAN = 6,
        ML_DUTCH = 7,
        ML_PORTUGUESE = 13,
        ML_POLISH = 15,
        ML_ESTONIAN = 20,
        ML_BULGARIAN = 23,
    }
    
    [Guid("DDA993D3-7BA9-11D2-B44B-008048AE8D99")]
    public enum PAGE_FORMATTING
    {
        PF_NOFORMATTING = 0,
        PF_SPACES = 1,
        PF_PARAGRAPHS = 2,
        PF_FRAMES = 3,
        PF_COLUMNS_AND_FRAMES = 4,
    }
    
    [Guid("DDA993DA-7BA9-11D2-B44B-008048AE8D99")]
    public enum PAGE_LAYOUT_TYPE
    {
        PLT_AUTODETECT = 0,
        PLT_SINGLE_COLUMN = 1,
        /// <summary>
        /// PLT_COLUMN is an alias of PLT_SINGLE_COLUMN, both 1. A switch cannot use both as case
        /// labels, since that is a duplicate-label compile error. ToString on 1 may return either
        /// name.
        /// </summary>
        PLT_COLUMN = 1,
    }
    
    [Guid("DDA993D8-7BA9-11D2-B44B-008048AE8D99")]
    public enum PARAGRAPH_ALIGNMENT
    {
        PA_LEFT = 0,
        PA_RIGHT = 1,
        PA_CENTERED = 2,
        PA_JUSTIFIED = 3,
    }
    
    [Guid("DDA993D6-7BA9-11D2-B44B-008048AE8D99")]
    public enum IMAGE_COLOR_TYPE
    {
        ICT_BLACKWHITE = 0,
        ICT_GRAY = 1,
        ICT_COLOR = 2,
    }
    
    [Guid("DDA993E2-7BA9-11D2-B44B-008048AE8D99")]
    public enum IMAGE_WRITE_MODE
    {
        IWM_DONT_WRITE_IMAGE = 0,
        IWM_IMAGE_ON_TEXT = 1,
        IWM_IMAGE_UNDER_TEXT = 2,
    }
    
    [Guid("DDA993D2-7BA9-11D2-B44B-008048AE8D99")]
    public enum TEXT_TYPE
    {
        TT_AUTO = 0,
        TT_MATRIX_PRINTER = 1,
        TT_TYPEWRITER = 2,
        TT_HANDPRINT = 3,
        /// <summary>
        /// The TEXT_ names alias the TT_ names value for value, for example TEXT_SCRIPT and
        /// TT_HANDPRINT are both 3. Comparing values works with either set of names, but printing a
        /// value may show either name.
        /// </summary>
        TEXT_REGULAR = 0,
        TEXT_DOT_MATRIX = 1,
        TEXT_MACHINEPRINTED = 2,
        TEXT_SCRIPT = 3,
    }
    
    [Guid("DDA993DE-7BA9-11D2-B44B-008048AE8D99")]
    public enum TEXT_CODE_PAGE
    {
        /// <summary>
        /// The values run without gaps from 0 to 16. They must still match the library's numbering,
        /// not the declaration order.
        /// </summary>
        TCP_Auto = 0,
        TCP_Latin = 1,
        TCP_Cyrillic = 2,
        TCP_EasternEuropean = 3,
        TCP_Baltic = 4,
        TCP_Turkish = 5,
        TCP_Greek = 6,
        TCP_Tatar = 7,
        TCP_US_MSDOS = 8,
        TCP_LatinI_MSDOS = 9,
        TCP_Russian_MSDOS = 10,
        TCP_Baltic_MSDOS = 11,
        TCP_Turkish_IBM = 12,
        TCP_Slavic_MSDOS = 13,
        TCP_Greek_737 = 14,
        TCP_Greek_869 = 15,
        TCP_Tatar_MSDOS = 16,
    }
    
    [Guid("DDA993D4-7BA9-11D2-B44B-008048AE8D99")]
    public enum ROTATION_TYPE
    {
        /// <summary>
        /// RotateImage takes one of these three values.
        /// </summary>
        RT_CLOCKWISE = 0,
        RT_UPSIDEDOWN = 1,
        RT_COUNTERCLOCKWISE = 2,
    }
    
    [Guid("DDA993DD-7BA9-11D2-B44B-008048AE8D99")]
    public enum RECOGNITION_LANGUAGE
    {
        /// <summary>
        /// The RN_ values run from 0 to 60 without gaps. They are used by the RecognitionLanguage
        /// property and by GetLanguageDisplayName.
        /// </summary>
        RN_Albanian = 0,
        RN_Afrikaans = 1,
        RN_Basque = 2,
        RN_Breton = 3,
        RN_Bulgarian = 4,
        RN_Byelorussian = 5,
        RN_Catalan = 6,
        RN_Chechen = 7,
        RN_Croatian = 8,
        RN_Czech = 9,
        RN_Danish = 10,
        RN_Digits = 11,
        RN_Dutch = 12,
        RN_DutchBelgian = 13,
        RN_English = 14,
        RN_Estonian = 15,
        RN_Fijian = 16,
        RN_Finnish = 17,
        RN_French = 18,
        RN_German = 19,
        RN_GermanNewSpelling = 20,
        RN_Greek = 21,
        RN_Hawaiian = 22,
        RN_Hungarian = 23,
        RN_Icelandic = 24,
        RN_Indonesian = 25,
        RN_Irish = 26,
        RN_Italian = 27,
        RN_Kabardian = 28,
        RN_Latin = 29,
        RN_Latvian = 30,
        RN_Lithuanian = 31,
        RN_Macedonian = 32,
        RN_Maori = 33,
        RN_Moldavian = 34,
        RN_Norwegian = 35,
        RN_NorwegianBokmal = 36,
        RN_NorwegianNynorsk = 37,
        RN_Ossetic = 38,
        RN_Polish = 39,
        RN_Portuguese = 40,
        RN_PortugueseBrazilian = 41,
        RN_Rhaetian = 42,
        RN_Romanian = 43,
        RN_Russian = 44,
        RN_RussianEnglish = 45,
        RN_Samoan = 46,
        RN_Serbian = 47,
        RN_Slovak = 48,
        RN_Slovenian = 49,
        RN_Spanish = 50,
        RN_Swahili = 51,
        RN_Swedish = 52,
        RN_Tagalog = 53,
        RN_Tatar = 54,
        RN_TatarCrimean = 55,
        RN_Turkish = 56,
        RN_Ukrainian = 57,
        RN_No_Language = 58,
        RN_MultipleLanguage = 59,
        RN_UserLanguage = 60,
        // The callers' names: the same languages, and after RN_UserLanguage those this list lacks.
        RL_ENGLISH = RN_English,
        RL_FRENCH = RN_French,
        RL_GERMAN = RN_German,
        RL_ITALIAN = RN_Italian,
        RL_PORTUGUESE = RN_Portuguese,
        RL_SPANISH = RN_Spanish,
        RL_DANISH = RN_Danish,
        RL_DUTCH = RN_Dutch,
        RL_NORWEGIAN = RN_Norwegian,
        RL_SWEDISH = RN_Swedish,
        RL_FINNISH = RN_Finnish,
        RL_GREEK = RN_Greek,
        RL_TURKISH = RN_Turkish,
        RL_CROATIAN = RN_Croatian,
        RL_POLISH = RN_Polish,
        RL_RUSSIAN = RN_Russian,
        RL_CZECH = RN_Czech,
        RL_HUNGARIAN = RN_Hungarian,
        RL_SLOVAK = RN_Slovak,
        RL_ROMANIAN = RN_Romanian,
        RL_ESTONIAN = RN_Estonian,
        RL_SLOVENIAN = RN_Slovenian,
        RL_LATVIAN = RN_Latvian,
        RL_LITHUANIAN = RN_Lithuanian,
        RL_BULGARIAN = RN_Bulgarian,
        RL_SERBIAN_CYRILLIC = RN_Serbian,
        RL_UKRAINIAN = RN_Ukrainian,
        RL_BELARUSSIAN = RN_Byelorussian,
        RL_ALBANIAN = RN_Albanian,
        RL_INDONESIAN = RN_Indonesian,
        RL_BASQUE = RN_Basque,
        RL_TATAR = RN_Tatar,
        RL_GAELIC = RN_Irish,
        RL_BRETON = RN_Breton,
        RL_CATALAN = RN_Catalan,
        /// <summary>
        /// From here the values continue past RN_UserLanguage (60), running 61 to 77. These values
        /// have only an RL_ name, so ToString on them always gives that name.
        /// </summary>
        RL_JAPANESE = 61,
        RL_KOREAN = 62,
        RL_CHINESE_SIMPLIFIED = 63,
        RL_CHINESE_TRADITIONAL = 64,
        RL_SERBIAN_LATIN = 65,
        RL_FARSI = 66,
        RL_THAI = 67,
        RL_BENGALI = 68,
        RL_ARMENIAN = 69,
        RL_DEVANAGARI = 70,
        RL_ESPERANTO = 71,
        RL_FAEROESE = 72,
        RL_MALAY = 73,
        RL_FRISIAN = 74,
        RL_LUSATIAN = 75,
        RL_GALICIAN = 76,
        RL_WELSH = 77,
    }
    
    /// <summary>
    /// GetScannerType returns one of these values for a named scanner.
    /// </summary>
    [Guid("DDA993E4-7BA9-11D2-B44B-008048AE8D99")]
    public enum SCANNER_TYPE
    {
        ST_UNKNOWN = 0,
        ST_FLATBED = 1,
        ST_EDGEFED = 2,
        ST_HANDHELD = 3,
    }
    
    [Guid("DDA993E3-7BA9-11D2-B44B-008048AE8D99")]
    public enum IMAGE_FILE_FORMAT
    {
        /// <summary>
        /// SaveImage, SaveImagesToMultiTIFF and SavePreprocessedImage take one of these values to
        /// pick the output format.
        /// </summary>
        IFF_BMP_BW = 0,
        IFF_BMP_GRAY = 1,
        IFF_BMP_COLOR = 2,
        IFF_PCX_BW = 3,
        IFF_PCX_GRAY = 4,
        IFF_DCX_BW = 5,
        IFF_DCX_GRAY = 6,
        IFF_JPEG_GRAY = 7,
        IFF_JPEG_COLOR = 8,
        IFF_PNG_BW = 9,
        IFF_PNG_GRAY = 10,
        IFF_PNG_COLOR = 11,
        IFF_TIFF_BW_UNCOMPRESSED = 12,
        IFF_TIFF_BW_PACKBITS = 13,
        IFF_TIFF_BW_CCITT3 = 14,
        IFF_TIFF_BW_CCITT3FAX = 15,
        IFF_TIFF_BW_CCITT4 = 16,
        IFF_TIFF_GRAY_UNCOMPRESSED = 17,
        IFF_TIFF_GRAY_PACKBITS = 18,
        IFF_TIFF_GRAY_JPEG = 19,
        IFF_TIFF_COLOR_UNCOMPRESSED = 20,
        IFF_TIFF_COLOR_JPEG = 21,
    }
    
    /// <summary>
    /// For a ComImport dual interface, the order in which members are declared sets their vtable
    /// slots. Adding or reordering members, including the properties at the end, would make
    /// early-bound calls reach the wrong method.
    /// </summary>
    [ComImport()]
    [TypeLibType((short)4304)]
    [Guid("DDA99400-7BA9-11D2-B44B-008048AE8D99")]
    public interface IFnEngine
    {
        /// <summary>
        /// The string is marshaled as a BSTR. isFineImage is optional in C# and is sent as false
        /// when left out.
        /// </summary>
        [DispId(5)]
        void OpenImage([In] [MarshalAs(UnmanagedType.BStr)] string pVal, [In] bool isFineImage = false);
        
        [DispId(27)]
        void RotateImage([In] ROTATION_TYPE angle);
        
        [DispId(28)]
        void ClearImage();
        
        [DispId(29)]
        void InvertImage();
        
        [DispId(30)]
        void AnalyzeRecognize();
        
        [DispId(31)]
        void Analyze();
        
        [DispId(32)]
        void Recognize();
        
        [DispId(33)]
        void Export([In] [MarshalAs(UnmanagedType.BStr)] string fileName, [In] EXPORT_FILE_FORMAT format);
        
        /// <summary>
        /// Because fileName is passed by ref, the value in the caller's variable after the call is
        /// whatever string the engine leaves there.
        /// </summary>
        [DispId(41)]
        void SaveClipboardBitmapIntoFile([In] [MarshalAs(UnmanagedType.BStr)] ref string fileName);
        
        /// <summary>
        /// The Array is marshaled as a SAFEARRAY and passed by reference. The engine can replace
        /// it, and the caller reads the resulting file names from the same variable.
        /// </summary>
        [DispId(42)]
        void SplitMultipageImage([In] [MarshalAs(UnmanagedType.BStr)] string fileName, [In] [MarshalAs(UnmanagedType.BStr)] string destDir, [In] [Out] ref Array fileNames);
        
        [DispId(43)]
        void GetScannerNames([In] [Out] ref Array fileNames);
        
        /// <summary>
        /// With out, the caller passes no array; the engine supplies the array of file names.
        /// </summary>
        [DispId(44)]
        void ScanImages([In] [MarshalAs(UnmanagedType.BStr)] string scannerName, out Array fileNames);
        
        /// <summary>
        /// The languages travel as a SAFEARRAY passed by reference.
        /// </summary>
        [DispId(45)]
        void SetGroupRecognitionLanguage([In] ref Array langauges);
        
        [DispId(46)]
        void SaveImage([In] [MarshalAs(UnmanagedType.BStr)] string fileName, [In] IMAGE_FILE_FORMAT format);
        
        [DispId(47)]
        void ExportToPDF([In] [MarshalAs(UnmanagedType.BStr)] string fileName);
        
        [DispId(48)]
        void SaveImagesToMultiTIFF([In] [MarshalAs(UnmanagedType.BStr)] string fileName, [In] ref Array fileNames, [In] IMAGE_FILE_FORMAT format);
        
        /// <summary>
        /// Each scanner setting comes as a pair of Set and Get methods. Both are keyed by the same
        /// scanner name string.
        /// </summary>
        [DispId(49)]
        void SetUseTwainUI([In] [MarshalAs(UnmanagedType.BStr)] string scannerName, [In] bool val);
        
        [DispId(50)]
        bool GetUseTwainUI([In] [MarshalAs(UnmanagedType.BStr)] string scannerName);
        
        [DispId(51)]
        void SetShowOptionsBeforeScan([In] [MarshalAs(UnmanagedType.BStr)] string scannerName, [In] bool val);
        
        [DispId(52)]
        bool GetShowOptionsBeforeScan([In] [MarshalAs(UnmanagedType.BStr)] string scannerName);
        
        [DispId(53)]
        bool GetCanChangeUI([In] [MarshalAs(UnmanagedType.BStr)] string scannerName);
        
        [DispId(54)]
        SCANNER_TYPE GetScannerType([In] [MarshalAs(UnmanagedType.BStr)] string scannerName);
        
        [DispId(56)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLanguageDisplayName([In] RECOGNITION_LANGUAGE lang);
        
        [DispId(58)]
        void SetRecognitionLanguageByName([In] [MarshalAs(UnmanagedType.BStr)] string val);
        
        /// <summary>
        /// The arguments are taken as top, left, right, bottom. Callers passing a rectangle must
        /// follow this order, not the left-first order used by ConvertRectCoordinate.
        /// </summary>
        [DispId(59)]
        void AnalyzeRect([In] int top, [In] int left, [In] int right, [In] int bottom);
        
        /// <summary>
        /// blockNumber is passed straight to the engine as an integer.
        /// </summary>
        [DispId(60)]
        void AnalyzeBlock([In] int blockNumber);
        
        /// <summary>
        /// Takes a block number like AnalyzeBlock and passes it to the engine as an integer.
        /// </summary>
        [DispId(61)]
        void RecognizeBlock([In] int blockNumber);
        
        [DispId(62)]
        void SavePreprocessedImage([In] [MarshalAs(UnmanagedType.BStr)] string fileName, [In] IMAGE_FILE_FORMAT format);
        
        /// <summary>
        /// Recognition settings and the image to read, as the callers set them.
        /// </summary>
        string ImageFileName { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Each property becomes a getter and setter pair of COM calls on the engine.
        /// </summary>
        bool ShowErrorMessages { get; set; }
        TEXT_TYPE TextType { get; set; }
        RECOGNITION_LANGUAGE RecognitionLanguage { get; set; }
        PAGE_LAYOUT_TYPE LayoutType { get; set; }
        bool EmptyLineBetweenParagraphs { get; set; }
        bool ScanMultipage { get; set; }
        bool DetectPageOrientation { get; set; }
        bool KeepPictures { get; set; }
        bool AppendToEnd { get; set; }
    }
    
    /// <summary>
    /// CoClass on ImageInfo resolves to this class by type, not by GUID. The GUID is the class
    /// identifier used to create the COM object.
    /// </summary>
    [Guid("DDA993F3-7BA9-11D2-B44B-008048AE8D99")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class ImageInfoClass : IFnImageInfo, ImageInfo
    {
        /// <summary>
        /// InternalCall with extern means the method has no .NET body. The runtime dispatches the
        /// call to the COM object created from this class's GUID, and the in/out ref values are
        /// written back as in IFnImageInfo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void ConvertPointCoordinate([In, Out] ref int left, [In, Out] ref int top, [In] CONVERT_DIRECTION direction);
        
        /// <summary>
        /// Forwarded to the COM object the same way as ConvertPointCoordinate. The four edge values
        /// are rewritten in place.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void ConvertRectCoordinate([In, Out] ref int left, [In, Out] ref int top, [In, Out] ref int right, [In, Out] ref int bottom, [In] CONVERT_DIRECTION direction);
    }
}
