// Stand-in for the ScanFix image-cleanup ActiveX control's server (SCANFIXLib._DScanFix), outside
// code that can't be had here. It is registered under the ProgId "SCANFIXLib.ScanFix", where AxSCANFIXLib's
// AxScanFix obtains its control object. The jobs call SetToDefault, LoadSettings and EnhanceFile:
// it keeps the settings it is given and writes the input image to the output unchanged. It does
// no cleanup of its own; the members no job calls throw NotSupportedException.
using System;
using System.IO;
using System.Runtime.InteropServices;
using SCANFIXLib;

namespace ScanFix
{
    [ProgId("SCANFIXLib.ScanFix")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ScanFixServer : _DScanFix
    {
        /// <summary>
        /// The settings file last loaded; SetToDefault forgets it.
        /// </summary>
        private string settingsFile;

        public void LoadSettings(string Filename)
        {
            this.settingsFile = Filename;
        }

        public void SetToDefault()
        {
            this.settingsFile = null;
        }

        public void EnhanceFile(string InputFilename, string OutputFilename, bool bAppendToOutputFile)
        {
            if (bAppendToOutputFile)
                throw new NotSupportedException("The ScanFix stand-in does not append to an output file.");
            File.Copy(InputFilename, OutputFilename, true);
        }

        public void SaveSettings(string Filename) { throw new NotSupportedException(); }

        public void EnhanceImage(string InputFilename, int InputPageNumber, string OutputFilename, bool bAppendToOutputFile) { throw new NotSupportedException(); }

        public void EnhanceMemory(object InputMemory, int InputWidth, int InputHeight, int InputXResolution, int InputYResolution, int InputBytesPerLine, ref object OutputMemory, ref int OutputWidth, ref int OutputHeight, ref int OutputXResolution, ref int OutputYResolution, ref int OutputBytesPerLine) { throw new NotSupportedException(); }

        public void Configure() { throw new NotSupportedException(); }

        public void ConfigureCustom(object ArrayOfPageNumbers, ref bool bUserCanceled) { throw new NotSupportedException(); }

        public void AboutBox() { throw new NotSupportedException(); }

        // The control's settings, kept as they are set.
        public bool DeSkewActive { get; set; }
        public int DeSkewMinDetectLength { get; set; }
        public int DeSkewMaxAcceptableSkew { get; set; }
        public bool DeSkewCharacterProtection { get; set; }
        public SCANFIXLib.enumColorType DeSkewBackgroundColor { get; set; }
        public bool DeSkewDetectionFactorActive { get; set; }
        public int DeSkewDetectionFactorValue { get; set; }
        public bool RegisterHorzActive { get; set; }
        public int RegisterHorzResultantLeftMargin { get; set; }
        public bool RegisterHorzCentralFocus { get; set; }
        public bool RegisterHorzAddOnly { get; set; }
        public bool RegisterHorzIgnoreHoles { get; set; }
        public bool RegisterHorzSkipActive { get; set; }
        public int RegisterHorzSkipDistance { get; set; }
        public int RegisterHorzMinBackground { get; set; }
        public int RegisterHorzMinForeground { get; set; }
        public int RegisterHorzMinActivity { get; set; }
        public bool RegisterHorzToLineActive { get; set; }
        public int RegisterHorzToLineMinLineLength { get; set; }
        public int RegisterHorzToLineMaxLineGap { get; set; }
        public int RegisterHorzToLineMaxLineThickness { get; set; }
        public bool RegisterHorzToLineCheckThinLinesActive { get; set; }
        public bool RegisterVertActive { get; set; }
        public int RegisterVertResultantUpperMargin { get; set; }
        public bool RegisterVertCentralFocus { get; set; }
        public bool RegisterVertAddOnly { get; set; }
        public bool RegisterVertIgnoreHoles { get; set; }
        public bool RegisterVertSkipActive { get; set; }
        public int RegisterVertSkipDistance { get; set; }
        public int RegisterVertMinBackground { get; set; }
        public int RegisterVertMinForeground { get; set; }
        public int RegisterVertMinActivity { get; set; }
        public bool RegisterVertToLineActive { get; set; }
        public int RegisterVertToLineMinLineLength { get; set; }
        public int RegisterVertToLineMaxLineGap { get; set; }
        public int RegisterVertToLineMaxLineThickness { get; set; }
        public bool RegisterVertToLineCheckThinLinesActive { get; set; }
        public bool DotShadingActive { get; set; }
        public bool DotShadingReport { get; set; }
        public int DotShadingMinAreaWidth { get; set; }
        public int DotShadingMinAreaHeight { get; set; }
        public int DotShadingHorzSizeAdjust { get; set; }
        public int DotShadingVertSizeAdjust { get; set; }
        public int DotShadingMaxDotSize { get; set; }
        public bool DotShadingHorzCharacterProtection { get; set; }
        public bool DotShadingVertCharacterProtection { get; set; }
        public int DotShadingMaxVerificationHeight { get; set; }
        public int DotShadingDensity { get; set; }
        public bool DotShadingPerformLate { get; set; }
        public bool DeSpeckActive { get; set; }
        public int DeSpeckHorzSize { get; set; }
        public int DeSpeckVertSize { get; set; }
        public bool DeSpeckHorzCharacterProtection { get; set; }
        public bool DeSpeckVertCharacterProtection { get; set; }
        public bool DeSpeckPerformLate { get; set; }
        public bool IsolatedDeSpeckActive { get; set; }
        public int IsolatedDeSpeckWidth { get; set; }
        public int IsolatedDeSpeckHeight { get; set; }
        public bool IsolatedDeSpeckWidthOrHeight { get; set; }
        public bool IsolatedDeSpeck8Connected { get; set; }
        public bool LineRemovalHorzActive { get; set; }
        public bool LineRemovalHorzReport { get; set; }
        public bool LineRemovalHorzDetectOnly { get; set; }
        public int LineRemovalHorzMinLineLength { get; set; }
        public int LineRemovalHorzMaxLineThickness { get; set; }
        public int LineRemovalHorzMaxLineGap { get; set; }
        public int LineRemovalHorzEdgeCleaning { get; set; }
        public int LineRemovalHorzCharacterRepair { get; set; }
        public int LineRemovalHorzMinAspect { get; set; }
        public bool LineRemovalHorzCheckThinLinesActive { get; set; }
        public bool LineRemovalVertActive { get; set; }
        public bool LineRemovalVertReport { get; set; }
        public bool LineRemovalVertDetectOnly { get; set; }
        public int LineRemovalVertMinLineLength { get; set; }
        public int LineRemovalVertMaxLineThickness { get; set; }
        public int LineRemovalVertMaxLineGap { get; set; }
        public int LineRemovalVertEdgeCleaning { get; set; }
        public int LineRemovalVertCharacterRepair { get; set; }
        public int LineRemovalVertMinAspect { get; set; }
        public bool LineRemovalVertCheckThinLinesActive { get; set; }
        public bool InverseTextActive { get; set; }
        public bool InverseTextReport { get; set; }
        public int InverseTextMinAreaWidth { get; set; }
        public int InverseTextMinAreaHeight { get; set; }
        public int InverseTextMinBlackOnEdges { get; set; }
        public bool InverseTextPerformLate { get; set; }
        public int InverseTextDensity { get; set; }
        public bool ReverseColorsBeforeProcessing { get; set; }
        public bool ReverseColorsAfterProcessing { get; set; }
        public bool SmoothActive { get; set; }
        public int SmoothGrowSize { get; set; }
        public int SmoothErodeSize { get; set; }
        public int SmoothSandAndFillSize { get; set; }
        public int SmoothGrowCustom1Width { get; set; }
        public int SmoothGrowCustom1Height { get; set; }
        public int SmoothErodeCustom1Width { get; set; }
        public int SmoothErodeCustom1Height { get; set; }
        public int SmoothGrowCustom2Width { get; set; }
        public int SmoothGrowCustom2Height { get; set; }
        public int SmoothErodeCustom2Width { get; set; }
        public int SmoothErodeCustom2Height { get; set; }
        public bool ManualEdgeAdjustActive { get; set; }
        public int ManualEdgeAdjustPixelsAddedToLeft { get; set; }
        public int ManualEdgeAdjustPixelsAddedToTop { get; set; }
        public int ManualEdgeAdjustPixelsAddedToRight { get; set; }
        public int ManualEdgeAdjustPixelsAddedToBottom { get; set; }
        public bool MagnifyActive { get; set; }
        public SCANFIXLib.enumMagnifyMethodType MagnifyMethod { get; set; }
        public int MagnifyResultantWidth { get; set; }
        public int MagnifyResultantHeight { get; set; }
        public double MagnifyHorzFactor { get; set; }
        public double MagnifyVertFactor { get; set; }
        public bool MagnifyHorzResolution { get; set; }
        public bool MagnifyVertResolution { get; set; }
        public bool SubImageActive { get; set; }
        public int SubImageLeft { get; set; }
        public int SubImageTop { get; set; }
        public int SubImageRight { get; set; }
        public int SubImageBottom { get; set; }
        public int SubImagePad { get; set; }
        public bool IntelligentCropActive { get; set; }
        public SCANFIXLib.enumColorType IntelligentCropBorderColor { get; set; }
        public bool IntelligentCropLeftActive { get; set; }
        public bool IntelligentCropTopActive { get; set; }
        public bool IntelligentCropRightActive { get; set; }
        public bool IntelligentCropBottomActive { get; set; }
        public SCANFIXLib.enumCropMethodType IntelligentCropRemovalMethod { get; set; }
        public int IntelligentCropClearBorderHorzNoiseFactor { get; set; }
        public int IntelligentCropClearBorderVertNoiseFactor { get; set; }
        public int IntelligentCropRemovePadMargin { get; set; }
        public int IntelligentCropRemoveBorderNoiseFactor { get; set; }
        public bool RectCropActive { get; set; }
        public int RectCropBorderNoiseSensitivity { get; set; }
        public int RectCropImageNoiseSensitivity { get; set; }
        public int RectCropAdditionalBorderRemoval { get; set; }
        public bool RectCropDeSkew { get; set; }
        public bool ManualRotateActive { get; set; }
        public SCANFIXLib.enumRotationType ManualRotateBeforeProcessing { get; set; }
        public SCANFIXLib.enumRotationType ManualRotateAfterProcessing { get; set; }
        public bool AutoRotateActive { get; set; }
        public bool AutoRotatePortrait { get; set; }
        public bool AutoRotateUpsideDown { get; set; }
        public bool AutoRotateRetainOriginal { get; set; }
        public bool SetResolutionHorzActive { get; set; }
        public int SetResolutionHorzNewValue { get; set; }
        public bool SetResolutionVertActive { get; set; }
        public int SetResolutionVertNewValue { get; set; }
        public bool ManualDeSkewActive { get; set; }
        public SCANFIXLib.enumDirectionType ManualDeSkewDirection { get; set; }
        public int ManualDeSkewAmount { get; set; }
        public bool ImageSizeReportBefore { get; set; }
        public bool ImageSizeReportAfter { get; set; }
        public bool ImageSizeRestoreWidthActive { get; set; }
        public bool ImageSizeRestoreHeightActive { get; set; }
        public bool OutputLineLengthAlignmentActive { get; set; }
        public int OutputLineLengthAlignmentValue { get; set; }
        public bool OutputMaximumWidthActive { get; set; }
        public int OutputMaximumWidthValue { get; set; }
        public bool OutputMaximumHeightActive { get; set; }
        public int OutputMaximumHeightValue { get; set; }
        public bool OutputChangeHeaderActive { get; set; }
        public SCANFIXLib.enumHeaderType OutputChangeHeaderType { get; set; }
        public bool OutputChangeCompressionActive { get; set; }
        public SCANFIXLib.enumCompressionType OutputChangeCompressionType { get; set; }
        public bool OutputChangeBitOrderActive { get; set; }
        public SCANFIXLib.enumBitOrderType OutputChangeBitOrderDirection { get; set; }
        public bool OutputChangeByteOrderActive { get; set; }
        public SCANFIXLib.enumByteOrderType OutputChangeByteOrderDirection { get; set; }
        public bool TIFFOutputPhotometricInterpretationActive { get; set; }
        public int TIFFOutputPhotometricInterpretationValue { get; set; }
        public bool TIFFOutputDoNotWriteSoftwareTag { get; set; }
        public bool TIFFOutputClassFActive { get; set; }
        public bool TIFFOutputWritePageNumberTag { get; set; }
        public bool TIFFOutputChangeStripActive { get; set; }
        public int TIFFOutputChangeStripLength { get; set; }
        public bool InputFailIfEnhanced { get; set; }
        public bool RemoveBlobActive { get; set; }
        public int RemoveBlobMinPixels { get; set; }
        public int RemoveBlobMinDensity { get; set; }
    }
}
