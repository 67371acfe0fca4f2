// Stand-in for the THB imaging component: the enums of its TWAIN part.
using System;

namespace THB
{
    public enum thbDTWAIN_Language { thbLANGUAGE_ENGLISH_USA = 13 }

    public enum thbDTWAIN_Country { thbCOUNTRY_USA = 1 }

    public enum thbDTWAIN_Area { thbAREA_INCH = 0 }

    /// <summary>TWAIN pixel types; DEFAULT takes the source's current ICAP_PIXELTYPE.</summary>
    public enum thbDTWAIN_PixelType { thbPT_DEFAULT = 1000, thbPT_BW = 0, thbPT_GRAY = 1, thbPT_RGB = 2 }

    public enum thbDTWAIN_Compression { thbCT_NONE = 0 }

    public enum thbDTWAIN_Filetransfer { thbFT_TARGA = 9 }

    [Flags]
    public enum thbDTWAIN_FileAcquireFlags { thbTWACQF_FILEVIAPARAM = 1, thbTWACQF_FILEVIAMEMORY = 2 }

    /// <summary>TWAIN capability ids of the capabilities the scanner stand-in supports.</summary>
    public enum thbDTWAIN_Capabilities
    {
        ICAP_PIXELTYPE = 0x0101,
        CAP_UICONTROLLABLE = 0x100E,
        ICAP_BRIGHTNESS = 0x1101,
        ICAP_CONTRAST = 0x1103,
        ICAP_XRESOLUTION = 0x1118,
        ICAP_YRESOLUTION = 0x1119,
        ICAP_PIXELFLAVOR = 0x111F,
        ICAP_ROTATION = 0x1136,
    }

    public enum thbDTWAIN_Caps { DTWAIN_CAPSALL = 0 }

    /// <summary>Capability operations; GetCapOperations returns them or-ed together.</summary>
    [Flags]
    public enum thbDTWAIN_CapType { thbDTWAIN_CAPGET = 1, thbDTWAIN_CAPGETCURRENT = 2, thbDTWAIN_CAPSET = 4 }

    public enum thbDTWAIN_ContainerType { thbDTWAIN_CONTNONE = 0, thbDTWAIN_CONTONEVALUE = 1, thbDTWAIN_CONTENUMERATION = 2, thbDTWAIN_CONTRANGE = 3 }

    public enum thbDTWAIN_Roundtype { thbDTWAIN_RndNearest = 0 }
}
