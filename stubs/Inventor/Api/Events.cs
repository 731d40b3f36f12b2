// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface ApplicationEvents
    {
        event ApplicationEventsSink_OnNewEditObjectEventHandler OnNewEditObject;
        event ApplicationEventsSink_OnSaveDocumentEventHandler OnSaveDocument;
    }

    /// <summary>
    /// HandlingCode is ref in these delegates, where Inventor's interop declares it out. A handler
    /// here compiles without assigning it.
    /// </summary>
    public delegate void ApplicationEventsSink_OnNewEditObjectEventHandler(object EditObject, EventTimingEnum BeforeOrAfter, NameValueMap Context, ref HandlingCodeEnum HandlingCode);
    public delegate void ApplicationEventsSink_OnSaveDocumentEventHandler(_Document DocumentObject, EventTimingEnum BeforeOrAfter, NameValueMap Context, ref HandlingCodeEnum HandlingCode);

    public interface UserInterfaceEvents
    {
        event UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler OnResetRibbonInterface;
    }

    public delegate void UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler(NameValueMap Context);

    public interface InteractionEvents
    {
        event InteractionEventsSink_OnTerminateEventHandler OnTerminate;
        bool InteractionDisabled { get; set; }
        SelectEvents SelectEvents { get; }
        void Start();
        string StatusBarText { get; set; }
        void Stop();
    }

    public delegate void InteractionEventsSink_OnTerminateEventHandler();

    public interface SelectEvents
    {
        event SelectEventsSink_OnPreSelectEventHandler OnPreSelect;
        event SelectEventsSink_OnSelectEventHandler OnSelect;
        bool WindowSelectEnabled { get; set; }
    }

    /// <summary>
    /// DoHighlight is ref here, where Inventor's interop declares it out.
    /// </summary>
    public delegate void SelectEventsSink_OnPreSelectEventHandler(ref object PreSelectEntity, ref bool DoHighlight, ref ObjectCollection MorePreSelectEntities, SelectionDeviceEnum SelectionDevice, Point ModelPosition, Point2d ViewPosition, View View);
    public delegate void SelectEventsSink_OnSelectEventHandler(ObjectsEnumerator JustSelectedEntities, SelectionDeviceEnum SelectionDevice, Point ModelPosition, Point2d ViewPosition, View View);

    public interface KeyboardEvents
    {
    }
}
