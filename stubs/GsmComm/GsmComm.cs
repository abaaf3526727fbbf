// Stand-in for the GsmComm library (GsmComm.GsmCommunication, GsmComm.PduConverter), which talks to a GSM phone or
// modem. The institute app only declares fields of GsmCommMain and SmsSubmitPdu and never calls them (it sends its
// SMS through its own SMSCOMMS class over a serial port), so the two types are declared and nothing more.
namespace GsmComm.GsmCommunication
{
    public class GsmCommMain
    {
    }
}

namespace GsmComm.PduConverter
{
    public class SmsSubmitPdu
    {
    }
}
