// Stands in for OpenNETCF.IO.Serial.Port and BasicPortSettings, as 008 SerialCommsHandler.vb uses them:
// a serial port opened with the given settings, raising DataReceived with the bytes read kept in Input.
// Mono's System.IO.Ports.SerialPort never raises DataReceived and cannot open a pseudo-terminal (its
// DTR/RTS ioctls fail), so the device is set up by stty and read as a file by a thread of its own.
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Threading;

namespace OpenNETCF.IO.Serial
{
    public class BasicPortSettings
    {
        public int BaudRate { get; set; } = 9600;
        public int ByteSize { get; set; } = 8;
        public Parity Parity { get; set; } = Parity.None;
    }

    public delegate void CommEvent();

    public class Port : IDisposable
    {
        private readonly BasicPortSettings _settings;
        private FileStream _stream;

        public Port(string portName, BasicPortSettings settings)
        {
            PortName = portName;
            _settings = settings;
        }

        private void Read(FileStream stream)
        {
            var buffer = new byte[256];
            try
            {
                int count;
                while ((count = stream.Read(buffer, 0, buffer.Length)) > 0)
                {
                    var input = new byte[count];
                    Array.Copy(buffer, input, count);
                    Input = input;
                    DataReceived?.Invoke();
                }
            }
            catch (Exception)
            {
                // closed
            }
        }

        public event CommEvent DataReceived;

        public byte[] Input { get; private set; } = new byte[0];

        public string PortName { get; set; }

        public bool IsOpen => _stream != null;

        public bool Open()
        {
            try
            {
                var parity = _settings.Parity == Parity.None ? "-parenb" : _settings.Parity == Parity.Odd ? "parenb parodd" : "parenb -parodd";
                using (var stty = Process.Start(new ProcessStartInfo("stty", $"-F {PortName} {_settings.BaudRate} cs{_settings.ByteSize} {parity} raw -echo") { UseShellExecute = false }))
                {
                    stty.WaitForExit();
                    if (stty.ExitCode != 0) return false;
                }
                var stream = new FileStream(PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
                _stream = stream;
                new Thread(() => Read(stream)) { IsBackground = true }.Start();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool Close()
        {
            _stream?.Dispose();
            _stream = null;
            return true;
        }

        public void Dispose()
        {
            Close();
        }
    }
}
