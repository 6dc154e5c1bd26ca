#pragma warning disable CS1591

namespace iPlotLibrary
{
    [System.Runtime.InteropServices.TypeLibTypeAttribute((short)2)]
    [System.Runtime.InteropServices.GuidAttribute("F5D4F2E5-5402-4963-AF49-63DC4208B3C1")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute((short)0)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("iPlotLibrary.IiPlotLegendXEvents\0\0")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public class iPlotLegendXClass : IiPlotLegendX, iPlotLegendX, IiPlotLegendXEvents_Event
    {
        /// <summary>
        /// This shares DispId 800 with the HitTest members of the other classes. X and Y are
        /// marshalled in only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(800)]
        public virtual extern bool HitTest([System.Runtime.InteropServices.InAttribute()] int X, [System.Runtime.InteropServices.InAttribute()] int Y);

        /// <summary>
        /// DispId 59 here differs from the numbers that same-named members use elsewhere.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(59)]
        public virtual extern void DoEditMenuItemClick();
    }
}
