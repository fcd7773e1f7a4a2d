// Stands in for OpenNETCF.IO.Serial.Port and BasicPortSettings, as 008 SerialCommsHandler.vb uses them:
// a serial port opened with the given settings over System.IO.Ports.SerialPort, raising DataReceived
// with the bytes read kept in Input.
using System;
using System.IO.Ports;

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
        private readonly SerialPort _port;

        public Port(string portName, BasicPortSettings settings)
        {
            _port = new SerialPort(portName, settings.BaudRate, settings.Parity, settings.ByteSize);
            _port.DataReceived += (sender, e) =>
            {
                var buffer = new byte[_port.BytesToRead];
                var count = _port.Read(buffer, 0, buffer.Length);
                Array.Resize(ref buffer, count);
                Input = buffer;
                DataReceived?.Invoke();
            };
        }

        public event CommEvent DataReceived;

        public byte[] Input { get; private set; } = new byte[0];

        public string PortName
        {
            get { return _port.PortName; }
            set { _port.PortName = value; }
        }

        public bool IsOpen => _port.IsOpen;

        public bool Open()
        {
            try
            {
                _port.Open();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool Close()
        {
            _port.Close();
            return true;
        }

        public void Dispose()
        {
            _port.Dispose();
        }
    }
}
