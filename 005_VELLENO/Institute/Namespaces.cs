// Namespaces that pieces of other versions of the program name in `using` lines, holding none of the types
// those pieces use. A namespace exists only where a type stands in it, so each gets one empty marker.
namespace VELLENO.GateWay { static class NamespaceMarker { } }
namespace VELLENO.Modules { static class NamespaceMarker { } }
namespace VELLENO.GeneralForms { static class NamespaceMarker { } }
namespace VELLENO.Data { static class NamespaceMarker { } }
namespace VELLENO.Data.ReportClasses { static class NamespaceMarker { } }
namespace VELLENO.Reports.RptViewer { static class NamespaceMarker { } }
namespace VELLENO.Reports.RptFiles { static class NamespaceMarker { } }
namespace VELLENO.Reports.ReportsClass { static class NamespaceMarker { } }
namespace VELLENO.Reports.ReportForms { static class NamespaceMarker { } }
namespace GSMCommunication { static class NamespaceMarker { } }
namespace GSMCommunication.GsmComm.GsmCommunication { static class NamespaceMarker { } }
