#pragma warning disable CS1591

namespace iPlotLibrary
{
    /// <summary>
    /// The GUID ties this enum to its entry in the type library. Each member's explicit number is
    /// what crosses the COM boundary, so renumbering or reordering members changes the meaning of
    /// values already exchanged with the COM side.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("21CF2A49-726B-42DC-9DDD-9C96D9260153")]
    public enum TxBrushStyle
    {
        bsSolid = 0,
        bsClear = 1,
        bsHorizontal = 2,
        bsVertical = 3,
        bsFDiagonal = 4,
        bsBDiagonal = 5,
        bsCross = 6,
        bsDiagCross = 7
    }

    [System.Runtime.InteropServices.GuidAttribute("AE11B83F-70F2-4A03-AD4B-7DEF319E1C4E")]
    public enum TxMouseButton
    {
        mbLeft = 0,
        mbRight = 1,
        mbMiddle = 2
    }

    [System.Runtime.InteropServices.GuidAttribute("6DA338DC-E944-4D21-8BBF-AAC2C9ECB759")]
    public enum TxPenStyle
    {
        psSolid = 0,
        psDash = 1,
        psDot = 2,
        psDashDot = 3,
        psDashDotDot = 4,
        psClear = 5,
        psInsideFrame = 6
    }

    [System.Runtime.InteropServices.GuidAttribute("F686E8E7-6876-487D-9CFE-E6721AABD591")]
    public enum TxPrinterOrientation
    {
        poPortrait = 0,
        poLandscape = 1
    }

    /// <summary>
    /// The numbers run 0 to 2 with no gaps, like every other enum here; each one is written out so
    /// that it cannot drift if members are inserted.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("52F5F066-3307-4947-81F3-4A45C892B90B")]
    public enum TxiBevelStyle
    {
        ibsNone = 0,
        ibsRaised = 1,
        ibsLowered = 2
    }

    [System.Runtime.InteropServices.GuidAttribute("BF2F9ADB-7B0C-4555-B84E-9D52ADA94EDE")]
    public enum TxiPlotAlignFirstStyle
    {
        ipafsMin = 0,
        ipafsMax = 1,
        ipafsAuto = 2,
        ipafsNone = 3
    }

    [System.Runtime.InteropServices.GuidAttribute("D7A2ED8B-E942-4BBF-A13A-8F329A392A22")]
    public enum TxiPlotGridLineStyle
    {
        ipglsSolid = 0,
        ipglsDash = 1,
        ipglsDot = 2
    }

    [System.Runtime.InteropServices.GuidAttribute("73129E04-0659-4545-A945-8C14F00FDA8A")]
    public enum TxiPlotLineStyle
    {
        iplsSolid = 0,
        iplsDash = 1,
        iplsDot = 2,
        iplsDashDot = 3,
        iplsDashDotDot = 4
    }

    [System.Runtime.InteropServices.GuidAttribute("A2991CD6-66C8-4AC3-B8BF-68FBD5504AFC")]
    public enum TxiPlotMarkerStyle
    {
        /// <summary>
        /// There are twelve members, numbered 0 to 11 without gaps. C# does not range-check enums,
        /// so any int, for example 12, can still be cast to this type and passed to the COM side.
        /// </summary>
        ipmsCircle = 0,
        ipmsSquare = 1,
        ipmsDiamond = 2,
        ipmsCross = 3,
        ipmsPlus = 4,
        ipmsTriangleUp = 5,
        ipmsTriangleDown = 6,
        ipmsTriangleLeft = 7,
        ipmsTriangleRight = 8,
        ipmsVerticalLine = 9,
        ipmsHorizontalLine = 10,
        ipmsCharacter = 11
    }

    [System.Runtime.InteropServices.GuidAttribute("C91E7DB4-7EE8-4E4C-BB8F-A368D0FAA17A")]
    public enum TxiPlotScaleType
    {
        /// <summary>
        /// There are only two members, 0 and 1. A switch over this enum still needs a default
        /// branch, because an out-of-range integer cast into the type matches neither case.
        /// </summary>
        ipstLinear = 0,
        ipstLog10 = 1
    }

    [System.Runtime.InteropServices.GuidAttribute("9498939A-836F-474A-8007-68637DBE8845")]
    public enum TxiPlotTextFormat
    {
        iptfValue = 0,
        iptfExponent = 1,
        iptfPrefix = 2,
        iptfDateTime = 3,
        iptfPrice32nds = 4,
        iptfThousands = 5
    }

    [System.Runtime.InteropServices.GuidAttribute("C80A937D-A555-4D70-BF91-B11C5B88F75D")]
    public enum TxiPlotTrackingStyle
    {
        iptsScaleMinMax = 0,
        iptsScaleMax = 1,
        iptsScaleMin = 2,
        iptsScrollSmooth = 3,
        iptsScrollPage = 4,
        iptsExpandCollapse = 5,
        iptsExpandCollapseFast = 6,
        iptsExpandMinMax = 7
    }

    [System.Runtime.InteropServices.GuidAttribute("9E3BE058-0AF1-4865-A15A-DA1A77E5EF6C")]
    public enum TxiPlotType
    {
        iptPlot = 0,
        iptPlotXY = 1
    }

    [System.Runtime.InteropServices.GuidAttribute("E586CA28-F233-4B83-9652-25A780577651")]
    public enum TxiPrecisionStyle
    {
        ipsSignificantDigits = 0,
        ipsFixedDecimalPoints = 1
    }

    /// <summary>
    /// TypeLibTypeAttribute 2 is TypeLibTypeFlags.FCanCreate, and ClassInterfaceAttribute 0 is
    /// ClassInterfaceType.None, so no class interface is exposed and callers work through the
    /// listed interfaces. ComImport makes each instance a wrapper around a COM object rather than a
    /// body of managed code.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute((short)2)]
    [System.Runtime.InteropServices.GuidAttribute("563EBF3A-18B8-4E40-B874-376C1A029DEA")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute((short)0)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("iPlotLibrary.IiPlotDataViewXEvents\0\0")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public class iPlotDataViewXClass : IiPlotDataViewX, iPlotDataViewX, IiPlotDataViewXEvents_Event
    {
        /// <summary>
        /// InternalCall together with extern means there is no managed body. The runtime routes
        /// each call to the wrapped COM object, and DispId 43 tells that object which member is
        /// being invoked.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(43)]
        public virtual extern double PixelsXToPositionPercent([System.Runtime.InteropServices.InAttribute()] int Value);

        /// <summary>
        /// This has the same shape as the X variant, with the next DispId, 44. It takes an int and
        /// returns a double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(44)]
        public virtual extern double PixelsYToPositionPercent([System.Runtime.InteropServices.InAttribute()] int Value);

        /// <summary>
        /// The signature runs the other way from DispId 43, taking a double in and giving an int
        /// out, so the COM side decides how any fraction becomes a whole pixel count.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(45)]
        public virtual extern int PositionPercentToPixelsX([System.Runtime.InteropServices.InAttribute()] double Value);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(46)]
        public virtual extern int PositionPercentToPixelsY([System.Runtime.InteropServices.InAttribute()] double Value);

        /// <summary>
        /// All three classes in this document use DispId 800 for HitTest, while the other members'
        /// DispIds differ from class to class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(800)]
        public virtual extern bool HitTest([System.Runtime.InteropServices.InAttribute()] int X, [System.Runtime.InteropServices.InAttribute()] int Y);

        /// <summary>
        /// This member uses DispId 51 here, but the same-named member uses 59 on the legend class
        /// and 47 on the toolbar class, so the numbers cannot be copied between classes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(51)]
        public virtual extern void DoEditMenuItemClick();
    }
}
