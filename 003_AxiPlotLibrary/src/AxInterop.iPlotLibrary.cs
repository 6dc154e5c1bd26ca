namespace AxiPlotLibrary {
    using System.Drawing.Design;
    using System.Windows.Forms;
    
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddChannelEventHandler(object sender, IiPlotXEvents_OnAddChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddDataCursorEventHandler(object sender, IiPlotXEvents_OnAddDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddDataViewEventHandler(object sender, IiPlotXEvents_OnAddDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddLegendEventHandler(object sender, IiPlotXEvents_OnAddLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddLimitEventHandler(object sender, IiPlotXEvents_OnAddLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddTableEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddTableEventHandler(object sender, IiPlotXEvents_OnAddTableEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddXAxisEventHandler(object sender, IiPlotXEvents_OnAddXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAddYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAddYAxisEventHandler(object sender, IiPlotXEvents_OnAddYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAnnotationCoordinatesChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAnnotationCoordinatesChangeEventHandler(object sender, IiPlotXEvents_OnAnnotationCoordinatesChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAnnotationCoordinatesChangeFinishedEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAnnotationCoordinatesChangeFinishedEventHandler(object sender, IiPlotXEvents_OnAnnotationCoordinatesChangeFinishedEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAnnotationMoveUserEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAnnotationMoveUserEventHandler(object sender, IiPlotXEvents_OnAnnotationMoveUserEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnAnnotationResizeUserEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnAnnotationResizeUserEventHandler(object sender, IiPlotXEvents_OnAnnotationResizeUserEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnBeforeDataCursorUpdateEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnBeforeDataCursorUpdateEventHandler(object sender, IiPlotXEvents_OnBeforeDataCursorUpdateEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnBeforePrintPageEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnBeforePrintPageEventHandler(object sender, IiPlotXEvents_OnBeforePrintPageEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnBeforeToolBarButtonClickEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnBeforeToolBarButtonClickEventHandler(object sender, IiPlotXEvents_OnBeforeToolBarButtonClickEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnBeforeZoomBoxEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnBeforeZoomBoxEventHandler(object sender, IiPlotXEvents_OnBeforeZoomBoxEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickAnnotationEventHandler(object sender, IiPlotXEvents_OnClickAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickChannelEventHandler(object sender, IiPlotXEvents_OnClickChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickDataCursorEventHandler(object sender, IiPlotXEvents_OnClickDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickDataPointEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickDataPointEventHandler(object sender, IiPlotXEvents_OnClickDataPointEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickDataViewEventHandler(object sender, IiPlotXEvents_OnClickDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickLegendEventHandler(object sender, IiPlotXEvents_OnClickLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickLimitEventHandler(object sender, IiPlotXEvents_OnClickLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickXAxisEventHandler(object sender, IiPlotXEvents_OnClickXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnClickYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnClickYAxisEventHandler(object sender, IiPlotXEvents_OnClickYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDataCursorChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDataCursorChangeEventHandler(object sender, IiPlotXEvents_OnDataCursorChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDataCursorCustomizeHintEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDataCursorCustomizeHintEventHandler(object sender, IiPlotXEvents_OnDataCursorCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDataPointCustomizeHintEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDataPointCustomizeHintEventHandler(object sender, IiPlotXEvents_OnDataPointCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDataPointMovedEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDataPointMovedEventHandler(object sender, IiPlotXEvents_OnDataPointMovedEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickAnnotationEventHandler(object sender, IiPlotXEvents_OnDblClickAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickChannelEventHandler(object sender, IiPlotXEvents_OnDblClickChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickDataCursorEventHandler(object sender, IiPlotXEvents_OnDblClickDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickDataPointEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickDataPointEventHandler(object sender, IiPlotXEvents_OnDblClickDataPointEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickDataViewEventHandler(object sender, IiPlotXEvents_OnDblClickDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickLegendEventHandler(object sender, IiPlotXEvents_OnDblClickLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickLimitEventHandler(object sender, IiPlotXEvents_OnDblClickLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickXAxisEventHandler(object sender, IiPlotXEvents_OnDblClickXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnDblClickYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnDblClickYAxisEventHandler(object sender, IiPlotXEvents_OnDblClickYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorAnnotationEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorChannelEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorDataCursorEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorDataViewEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorLegendEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorLimitEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorTableEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorTableEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorTableEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorXAxisEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGetMouseCursorYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGetMouseCursorYAxisEventHandler(object sender, IiPlotXEvents_OnGetMouseCursorYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusAnnotationEventHandler(object sender, IiPlotXEvents_OnGotFocusAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusChannelEventHandler(object sender, IiPlotXEvents_OnGotFocusChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusDataCursorEventHandler(object sender, IiPlotXEvents_OnGotFocusDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusDataViewEventHandler(object sender, IiPlotXEvents_OnGotFocusDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusLegendEventHandler(object sender, IiPlotXEvents_OnGotFocusLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusXAxisEventHandler(object sender, IiPlotXEvents_OnGotFocusXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnGotFocusYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnGotFocusYAxisEventHandler(object sender, IiPlotXEvents_OnGotFocusYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnKeyDownEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnKeyDownEventHandler(object sender, IiPlotXEvents_OnKeyDownEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnKeyPressEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnKeyPressEventHandler(object sender, IiPlotXEvents_OnKeyPressEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnKeyUpEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnKeyUpEventHandler(object sender, IiPlotXEvents_OnKeyUpEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLimitLine1PositionChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLimitLine1PositionChangeEventHandler(object sender, IiPlotXEvents_OnLimitLine1PositionChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLimitLine2PositionChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLimitLine2PositionChangeEventHandler(object sender, IiPlotXEvents_OnLimitLine2PositionChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusAnnotationEventHandler(object sender, IiPlotXEvents_OnLostFocusAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusChannelEventHandler(object sender, IiPlotXEvents_OnLostFocusChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusDataCursorEventHandler(object sender, IiPlotXEvents_OnLostFocusDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusDataViewEventHandler(object sender, IiPlotXEvents_OnLostFocusDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusLegendEventHandler(object sender, IiPlotXEvents_OnLostFocusLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusXAxisEventHandler(object sender, IiPlotXEvents_OnLostFocusXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnLostFocusYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnLostFocusYAxisEventHandler(object sender, IiPlotXEvents_OnLostFocusYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownAnnotationEventHandler(object sender, IiPlotXEvents_OnMouseDownAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownChannelEventHandler(object sender, IiPlotXEvents_OnMouseDownChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownDataCursorEventHandler(object sender, IiPlotXEvents_OnMouseDownDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownDataPointEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownDataPointEventHandler(object sender, IiPlotXEvents_OnMouseDownDataPointEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownDataViewEventHandler(object sender, IiPlotXEvents_OnMouseDownDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownEventHandler(object sender, IiPlotXEvents_OnMouseDownEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownLegendEventHandler(object sender, IiPlotXEvents_OnMouseDownLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownLimitEventHandler(object sender, IiPlotXEvents_OnMouseDownLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownXAxisEventHandler(object sender, IiPlotXEvents_OnMouseDownXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseDownYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseDownYAxisEventHandler(object sender, IiPlotXEvents_OnMouseDownYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveAnnotationEventHandler(object sender, IiPlotXEvents_OnMouseMoveAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveChannelEventHandler(object sender, IiPlotXEvents_OnMouseMoveChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveDataCursorEventHandler(object sender, IiPlotXEvents_OnMouseMoveDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveDataPointEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveDataPointEventHandler(object sender, IiPlotXEvents_OnMouseMoveDataPointEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveDataViewEventHandler(object sender, IiPlotXEvents_OnMouseMoveDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveEventHandler(object sender, IiPlotXEvents_OnMouseMoveEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveLegendEventHandler(object sender, IiPlotXEvents_OnMouseMoveLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveLimitEventHandler(object sender, IiPlotXEvents_OnMouseMoveLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveXAxisEventHandler(object sender, IiPlotXEvents_OnMouseMoveXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseMoveYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseMoveYAxisEventHandler(object sender, IiPlotXEvents_OnMouseMoveYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpAnnotationEventHandler(object sender, IiPlotXEvents_OnMouseUpAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpChannelEventHandler(object sender, IiPlotXEvents_OnMouseUpChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpDataCursorEventHandler(object sender, IiPlotXEvents_OnMouseUpDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpDataPointEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpDataPointEventHandler(object sender, IiPlotXEvents_OnMouseUpDataPointEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpDataViewEventHandler(object sender, IiPlotXEvents_OnMouseUpDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpEventHandler(object sender, IiPlotXEvents_OnMouseUpEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpLegendEventHandler(object sender, IiPlotXEvents_OnMouseUpLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpLimitEventHandler(object sender, IiPlotXEvents_OnMouseUpLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpXAxisEventHandler(object sender, IiPlotXEvents_OnMouseUpXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseUpYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseUpYAxisEventHandler(object sender, IiPlotXEvents_OnMouseUpYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelAnnotationEventHandler(object sender, IiPlotXEvents_OnMouseWheelAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelChannelEventHandler(object sender, IiPlotXEvents_OnMouseWheelChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelDataCursorEventHandler(object sender, IiPlotXEvents_OnMouseWheelDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelDataViewEventHandler(object sender, IiPlotXEvents_OnMouseWheelDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelLegendEventHandler(object sender, IiPlotXEvents_OnMouseWheelLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelLimitEventHandler(object sender, IiPlotXEvents_OnMouseWheelLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelXAxisEventHandler(object sender, IiPlotXEvents_OnMouseWheelXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnMouseWheelYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnMouseWheelYAxisEventHandler(object sender, IiPlotXEvents_OnMouseWheelYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuAnnotationEventHandler(object sender, IiPlotXEvents_OnPopupMenuAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuChannelEventHandler(object sender, IiPlotXEvents_OnPopupMenuChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuDataCursorEventHandler(object sender, IiPlotXEvents_OnPopupMenuDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuDataViewEventHandler(object sender, IiPlotXEvents_OnPopupMenuDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuLegendEventHandler(object sender, IiPlotXEvents_OnPopupMenuLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuLimitEventHandler(object sender, IiPlotXEvents_OnPopupMenuLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuXAxisEventHandler(object sender, IiPlotXEvents_OnPopupMenuXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnPopupMenuYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnPopupMenuYAxisEventHandler(object sender, IiPlotXEvents_OnPopupMenuYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveAnnotationEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveAnnotationEventHandler(object sender, IiPlotXEvents_OnRemoveAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveChannelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveChannelEventHandler(object sender, IiPlotXEvents_OnRemoveChannelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveDataCursorEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveDataCursorEventHandler(object sender, IiPlotXEvents_OnRemoveDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveDataViewEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveDataViewEventHandler(object sender, IiPlotXEvents_OnRemoveDataViewEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveLegendEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveLegendEventHandler(object sender, IiPlotXEvents_OnRemoveLegendEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveLimitEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveLimitEventHandler(object sender, IiPlotXEvents_OnRemoveLimitEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveTableEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveTableEventHandler(object sender, IiPlotXEvents_OnRemoveTableEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveXAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveXAxisEventHandler(object sender, IiPlotXEvents_OnRemoveXAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnRemoveYAxisEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnRemoveYAxisEventHandler(object sender, IiPlotXEvents_OnRemoveYAxisEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnToolBarButtonClickEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnToolBarButtonClickEventHandler(object sender, IiPlotXEvents_OnToolBarButtonClickEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnToolBarCustomizeHintEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnToolBarCustomizeHintEventHandler(object sender, IiPlotXEvents_OnToolBarCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisCustomizeHintEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisCustomizeHintEventHandler(object sender, IiPlotXEvents_OnXAxisCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisCustomizeLabelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisCustomizeLabelEventHandler(object sender, IiPlotXEvents_OnXAxisCustomizeLabelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisMinChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisMinChangeEventHandler(object sender, IiPlotXEvents_OnXAxisMinChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisMinSpanChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisMinSpanChangeEventHandler(object sender, IiPlotXEvents_OnXAxisMinSpanChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisMinSpanChangeFinishedEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisMinSpanChangeFinishedEventHandler(object sender, IiPlotXEvents_OnXAxisMinSpanChangeFinishedEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnXAxisSpanChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnXAxisSpanChangeEventHandler(object sender, IiPlotXEvents_OnXAxisSpanChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisCustomizeHintEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisCustomizeHintEventHandler(object sender, IiPlotXEvents_OnYAxisCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisCustomizeLabelEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisCustomizeLabelEventHandler(object sender, IiPlotXEvents_OnYAxisCustomizeLabelEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisMinChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisMinChangeEventHandler(object sender, IiPlotXEvents_OnYAxisMinChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisMinSpanChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisMinSpanChangeEventHandler(object sender, IiPlotXEvents_OnYAxisMinSpanChangeEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisMinSpanChangeFinishedEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisMinSpanChangeFinishedEventHandler(object sender, IiPlotXEvents_OnYAxisMinSpanChangeFinishedEvent e);
    
    /// <summary>
    ///Represents the IiPlotXEvents_OnYAxisSpanChangeEventHandler
    ///</summary>
    public delegate void IiPlotXEvents_OnYAxisSpanChangeEventHandler(object sender, IiPlotXEvents_OnYAxisSpanChangeEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnKeyDownEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnKeyDownEventHandler(object sender, IiScopeXEvents_OnKeyDownEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnKeyPressEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnKeyPressEventHandler(object sender, IiScopeXEvents_OnKeyPressEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnKeyUpEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnKeyUpEventHandler(object sender, IiScopeXEvents_OnKeyUpEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnMouseDownEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnMouseDownEventHandler(object sender, IiScopeXEvents_OnMouseDownEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnMouseMoveEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnMouseMoveEventHandler(object sender, IiScopeXEvents_OnMouseMoveEvent e);
    
    /// <summary>
    ///Represents the IiScopeXEvents_OnMouseUpEventHandler
    ///</summary>
    public delegate void IiScopeXEvents_OnMouseUpEventHandler(object sender, IiScopeXEvents_OnMouseUpEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddAnnotationEventHandler(object sender, IiXYPlotXEvents_OnAddAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddChannelEventHandler(object sender, IiXYPlotXEvents_OnAddChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddDataCursorEventHandler(object sender, IiXYPlotXEvents_OnAddDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddDataViewEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddDataViewEventHandler(object sender, IiXYPlotXEvents_OnAddDataViewEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddLegendEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddLegendEventHandler(object sender, IiXYPlotXEvents_OnAddLegendEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddLimitEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddLimitEventHandler(object sender, IiXYPlotXEvents_OnAddLimitEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddTableEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddTableEventHandler(object sender, IiXYPlotXEvents_OnAddTableEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddXAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddXAxisEventHandler(object sender, IiXYPlotXEvents_OnAddXAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAddYAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAddYAxisEventHandler(object sender, IiXYPlotXEvents_OnAddYAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAnnotationCoordinatesChangeEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAnnotationCoordinatesChangeEventHandler(object sender, IiXYPlotXEvents_OnAnnotationCoordinatesChangeEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAnnotationCoordinatesChangeFinishedEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAnnotationCoordinatesChangeFinishedEventHandler(object sender, IiXYPlotXEvents_OnAnnotationCoordinatesChangeFinishedEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAnnotationMoveUserEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAnnotationMoveUserEventHandler(object sender, IiXYPlotXEvents_OnAnnotationMoveUserEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnAnnotationResizeUserEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnAnnotationResizeUserEventHandler(object sender, IiXYPlotXEvents_OnAnnotationResizeUserEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnBeforeDataCursorUpdateEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnBeforeDataCursorUpdateEventHandler(object sender, IiXYPlotXEvents_OnBeforeDataCursorUpdateEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnBeforePrintPageEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnBeforePrintPageEventHandler(object sender, IiXYPlotXEvents_OnBeforePrintPageEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnBeforeToolBarButtonClickEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnBeforeToolBarButtonClickEventHandler(object sender, IiXYPlotXEvents_OnBeforeToolBarButtonClickEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnBeforeZoomBoxEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnBeforeZoomBoxEventHandler(object sender, IiXYPlotXEvents_OnBeforeZoomBoxEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickAnnotationEventHandler(object sender, IiXYPlotXEvents_OnClickAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickChannelEventHandler(object sender, IiXYPlotXEvents_OnClickChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickDataCursorEventHandler(object sender, IiXYPlotXEvents_OnClickDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickDataPointEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickDataPointEventHandler(object sender, IiXYPlotXEvents_OnClickDataPointEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickDataViewEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickDataViewEventHandler(object sender, IiXYPlotXEvents_OnClickDataViewEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickLegendEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickLegendEventHandler(object sender, IiXYPlotXEvents_OnClickLegendEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickLimitEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickLimitEventHandler(object sender, IiXYPlotXEvents_OnClickLimitEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickXAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickXAxisEventHandler(object sender, IiXYPlotXEvents_OnClickXAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnClickYAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnClickYAxisEventHandler(object sender, IiXYPlotXEvents_OnClickYAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDataCursorChangeEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDataCursorChangeEventHandler(object sender, IiXYPlotXEvents_OnDataCursorChangeEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDataCursorCustomizeHintEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDataCursorCustomizeHintEventHandler(object sender, IiXYPlotXEvents_OnDataCursorCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDataPointCustomizeHintEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDataPointCustomizeHintEventHandler(object sender, IiXYPlotXEvents_OnDataPointCustomizeHintEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDataPointMovedEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDataPointMovedEventHandler(object sender, IiXYPlotXEvents_OnDataPointMovedEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickAnnotationEventHandler(object sender, IiXYPlotXEvents_OnDblClickAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickChannelEventHandler(object sender, IiXYPlotXEvents_OnDblClickChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickDataCursorEventHandler(object sender, IiXYPlotXEvents_OnDblClickDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickDataPointEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickDataPointEventHandler(object sender, IiXYPlotXEvents_OnDblClickDataPointEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickDataViewEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickDataViewEventHandler(object sender, IiXYPlotXEvents_OnDblClickDataViewEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickLegendEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickLegendEventHandler(object sender, IiXYPlotXEvents_OnDblClickLegendEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickLimitEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickLimitEventHandler(object sender, IiXYPlotXEvents_OnDblClickLimitEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickXAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickXAxisEventHandler(object sender, IiXYPlotXEvents_OnDblClickXAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnDblClickYAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnDblClickYAxisEventHandler(object sender, IiXYPlotXEvents_OnDblClickYAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorAnnotationEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorChannelEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorDataCursorEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorDataViewEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorDataViewEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorDataViewEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorLegendEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorLegendEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorLegendEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorLimitEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorLimitEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorLimitEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorTableEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorTableEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorTableEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorXAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorXAxisEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorXAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGetMouseCursorYAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGetMouseCursorYAxisEventHandler(object sender, IiXYPlotXEvents_OnGetMouseCursorYAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusAnnotationEventHandler(object sender, IiXYPlotXEvents_OnGotFocusAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusChannelEventHandler(object sender, IiXYPlotXEvents_OnGotFocusChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusDataCursorEventHandler(object sender, IiXYPlotXEvents_OnGotFocusDataCursorEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusDataViewEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusDataViewEventHandler(object sender, IiXYPlotXEvents_OnGotFocusDataViewEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusLegendEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusLegendEventHandler(object sender, IiXYPlotXEvents_OnGotFocusLegendEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusXAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusXAxisEventHandler(object sender, IiXYPlotXEvents_OnGotFocusXAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnGotFocusYAxisEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnGotFocusYAxisEventHandler(object sender, IiXYPlotXEvents_OnGotFocusYAxisEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnKeyDownEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnKeyDownEventHandler(object sender, IiXYPlotXEvents_OnKeyDownEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnKeyPressEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnKeyPressEventHandler(object sender, IiXYPlotXEvents_OnKeyPressEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnKeyUpEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnKeyUpEventHandler(object sender, IiXYPlotXEvents_OnKeyUpEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnLimitLine1PositionChangeEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnLimitLine1PositionChangeEventHandler(object sender, IiXYPlotXEvents_OnLimitLine1PositionChangeEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnLimitLine2PositionChangeEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnLimitLine2PositionChangeEventHandler(object sender, IiXYPlotXEvents_OnLimitLine2PositionChangeEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnLostFocusAnnotationEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnLostFocusAnnotationEventHandler(object sender, IiXYPlotXEvents_OnLostFocusAnnotationEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnLostFocusChannelEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnLostFocusChannelEventHandler(object sender, IiXYPlotXEvents_OnLostFocusChannelEvent e);
    
    /// <summary>
    ///Represents the IiXYPlotXEvents_OnLostFocusDataCursorEventHandler
    ///</summary>
    public delegate void IiXYPlotXEvents_OnLostFocusDataCursorEventHandler(object sender, IiXYPlotXEvents_OnLostFocusDataCursorEvent e);
}
