// Stand-in for the THB imaging component: the image enums, the unit type for printing and the factories.
using System;
using System.Drawing;
using System.Drawing.Printing;

namespace THB
{
    public enum thbImgFormat
    {
        BMP = 1,
        GIF = 2,
        PCX = 3,
        JPG = 4,
        TIF = 5,
        PNG = 6,
        TGA = 7,
        PSD = 8,
        PDF = 9,
        Automatic = 255,
    }

    public enum thbBitsPerPixel
    {
        BPP_1 = 1,
        BPP_8 = 8,
        BPP_24 = 24,
    }

    public enum thbDither
    {
        NO_DITHER = 0,
        ORDERED_DITHER = 1,
        FLOYDSTEINBERG_DITHER = 2,
    }

    public enum thbTIFFCompression { NONE = 0, LZW = 1, JPEG = 2, CCITT_G4_FAX_2D = 3, thbTIFF_CT_PACKBITS = 4 }
    public enum thbTIFFFaxMode { K_FACTOR_NEGATIVE_FAST = 0 }
    public enum thbTIFFGroup4 { NONE = 0 }
    public enum thbJpeg2000FileFormat { J2K = 0 }
    public enum thbJpeg2000WaveletFilter { Reversible5x3 = 0 }
    public enum thbJpeg2000Progression { LRCP = 0 }
    public enum thbJpeg2000QualityStyle { LayerResolution = 0 }
    public enum thbJbig2ExportFormat { JB2 = 0, PDF = 1 }
    public enum thbJbig2BitmapCoder { JBIG2 = 0 }
    public enum thbJbig2GenericTemplate { JBIG2Template0 = 0 }
    public enum thbJbig2SymbolTemplate { JBIG2StdSymbolTemplate0 = 0 }
    public enum thbJbig2SymbolMatch { HammingDistance = 0 }

    public enum thbInterpolation { thbIntNormal = 0, thbIntLinear = 1, thbIntCubic = 2, thbIntNearestNeighbour = 3, thbIntSuperSampling = 4 }

    public enum thbFilterFunctions
    {
        thbFltMinimum3x3, thbFltMinimum5x5, thbFltMaximum3x3, thbFltMaximum5x5, thbFltBlur3x3, thbFltBlur5x5, thbFltSharpen,
        thbFltMedian3x3, thbFltMedian5x5, thbFltMedianHoriz3x1, thbFltMedianHoriz5x1, thbFltMedianVert1x3, thbFltMedianVert1x5,
        thbFltPrewittHorz, thbFltPrewittVert, thbFltSobelHorz, thbFltSobelVert, thbFltRobertsHorz, thbFltRobertsVert,
        thbFltLaplace3x3, thbFltLaplace5x5, thbFltGauss3x3, thbFltGauss5x5, thbFltLowpass3x3, thbFltLowpass5x5,
        thbFltHipass3x3, thbFltHipass5x5,
    }

    // The unit of the rectangles handed to the print members, in units per inch.
    public class THBGraphicsUnitType : THBObject
    {
        internal double PerInch = 100;

        public static THBGraphicsUnitType FromPrinterUnit(PrinterUnit unit)
        {
            switch (unit)
            {
                case PrinterUnit.Display: return new THBGraphicsUnitType { PerInch = 100 };
                case PrinterUnit.ThousandthsOfAnInch: return new THBGraphicsUnitType { PerInch = 1000 };
                case PrinterUnit.HundredthsOfAMillimeter: return new THBGraphicsUnitType { PerInch = 2540 };
                default: return new THBGraphicsUnitType { PerInch = 254 };
            }
        }
    }

    public partial class THBImageStandardFactory : THBObject
    {
        public THBImageStandard CreateTHBImageStandard() { return new THBImageStandard(); }
    }

    public partial class THBImageFactory : THBObject
    {
        public THBImageEdit CreateTHBImageEdit() { return new THBImageEdit(); }
    }
}
