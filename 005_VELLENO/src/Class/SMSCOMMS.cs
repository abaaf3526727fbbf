/*
 * Drives a serial GSM modem at 9600 baud, 8N1, with five-second timeouts. Open must run before
 * SendSMS because it puts the modem into text mode. Every exchange goes through Command, which
 * polls the port for an OK or ERROR reply.
 */
using System;
using System.IO.Ports;
using System.Threading;

namespace VELLENO.Class
{
    /// <summary>
    /// Sends text messages through a GSM modem or phone on a serial port ("COM3"), with the
    /// text-mode AT commands of such devices.
    /// </summary>
    class SMSCOMMS
    {
        private SerialPort port;

        public SMSCOMMS(string portName)
        {
            port = new SerialPort(portName, 9600, Parity.None, 8, StopBits.One);
            port.ReadTimeout = 5000;
            port.WriteTimeout = 5000;
            port.NewLine = "\r";
        }

        public void Open()
        {
            if (!port.IsOpen)
                port.Open();
            // Command throws on an ERROR reply, so Open fails if the modem rejects either command.
            Command("AT");
            Command("AT+CMGF=1");
        }

        /// <summary>Sends one message; the modem answers with the prompt and then +CMGS.</summary>
        public bool SendSMS(string number, string message)
        {
            port.DiscardInBuffer();
            port.Write("AT+CMGS=\"" + number + "\"\r");
            // The prompt is not read; the half-second pause gives the modem time to show it before
            // the text, which character 26 (Ctrl-Z) ends.
            Thread.Sleep(500);
            port.Write(message + (char)26);
            string answer = Command(null);
            return answer.Contains("OK") || answer.Contains("+CMGS");
        }

        public void Close()
        {
            if (port.IsOpen)
                port.Close();
        }

        private string Command(string command)
        {
            if (command != null)
            {
                port.DiscardInBuffer();
                port.Write(command + "\r");
            }
            Thread.Sleep(300);
            string answer = "";
            // Polls every 100 ms for up to ReadTimeout (5000 ms). On timeout the partial or empty
            // answer is returned, and SendSMS counts it as failure unless it holds OK or +CMGS.
            DateTime until = DateTime.Now.AddMilliseconds(port.ReadTimeout);
            while (DateTime.Now < until && !answer.Contains("OK") && !answer.Contains("ERROR"))
            {
                answer += port.ReadExisting();
                Thread.Sleep(100);
            }
            if (answer.Contains("ERROR"))
                throw new InvalidOperationException("The modem answered " + answer.Trim());
            return answer;
        }
    }
}
