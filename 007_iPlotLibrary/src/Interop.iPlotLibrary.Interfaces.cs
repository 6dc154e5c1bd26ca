#pragma warning disable CS1591

namespace iPlotLibrary
{
    /// <summary>
    /// The interfaces the three imported classes implement. Each declares only what its class
    /// implements and callers reach through it; the event interfaces carry no events, as the
    /// classes declare none.
    /// </summary>
    public interface IiPlotDataViewX { }
    public interface IiPlotDataViewXEvents_Event { }
    public interface iPlotDataViewX : IiPlotDataViewX, IiPlotDataViewXEvents_Event { }

    public interface IiPlotLegendX { }
    public interface IiPlotLegendXEvents_Event { }
    public interface iPlotLegendX : IiPlotLegendX, IiPlotLegendXEvents_Event { }

    public interface IiPlotToolBarX
    {
        void DoButtonClickZoomBox();
    }
    public interface IiPlotToolBarXEvents_Event { }
    public interface iPlotToolBarX : IiPlotToolBarX, IiPlotToolBarXEvents_Event { }
}
