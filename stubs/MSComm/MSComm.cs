// Stands in for the MSComm ActiveX control (MSCOMM32.OCX) as its interop wrapper AxMSCommLib.AxMSComm
// and the MSCommLib constants, which 004_ELLETRO's data logger uses to talk to the board. No
// registry serves it and an ActiveX control does not run under Mono: this one does the same work
// on System.IO.Ports.SerialPort, with only the members 004 calls. Like MSComm it is invisible at
// run time, Input hands over what has arrived, Output sends, and OnComm reports a port error.
using System;
using System.ComponentModel;
using System.IO.Ports;
using System.Text;
using System.Windows.Forms;

namespace MSCommLib
{
	/// <summary>The CommEvent values: what raised OnComm (every port error is reported as a
	/// framing error; 004 tells only received data from the rest).</summary>
	public enum CommEventConstants
	{
		comEvReceive = 2,
		comEventFrame = 1004
	}
}

namespace AxMSCommLib
{
	public class AxMSComm : Control, ISupportInitialize
	{
		private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);
		private readonly SerialPort port = new SerialPort();
		private short commPort = 1;
		private short commEvent;

		/// <summary>Raised on the form's thread when a port error occurs; CommEvent tells which.</summary>
		public event EventHandler OnComm;

		public AxMSComm()
		{
			Visible = false;
			port.Encoding = Latin1;
			port.ErrorReceived += Port_ErrorReceived;
		}

		public void BeginInit() { }
		public void EndInit() { }

		/// <summary>The saved state of the ActiveX control; nothing of it is needed here.</summary>
		[Browsable(false)]
		public AxHost.State OcxState { get; set; }

		/// <summary>The port number n of COMn.</summary>
		public short CommPort
		{
			set
			{
				if (port.IsOpen) throw new InvalidOperationException("Port already open");
				commPort = value;
			}
		}

		/// <summary>"baud,parity,data bits,stop bits", as "115200,n,8,1".</summary>
		public string Settings
		{
			set
			{
				string[] parts = value.Split(',');
				if (parts.Length != 4) throw new ArgumentException("Invalid property value");
				port.BaudRate = int.Parse(parts[0].Trim());
				int parity = "noems".IndexOf(char.ToLowerInvariant(parts[1].Trim()[0]));
				if (parity < 0) throw new ArgumentException("Invalid property value");
				port.Parity = (Parity)parity;
				port.DataBits = int.Parse(parts[2].Trim());
				string stop = parts[3].Trim();
				port.StopBits = stop == "2" ? StopBits.Two : stop == "1.5" ? StopBits.OnePointFive : StopBits.One;
			}
		}

		public bool PortOpen
		{
			get { return port.IsOpen; }
			set
			{
				if (value == port.IsOpen) return;
				if (value)
				{
					port.PortName = "COM" + commPort;
					port.Open();
				}
				else port.Close();
			}
		}

		/// <summary>Everything received since the last read ("" when nothing is waiting).</summary>
		public string Input
		{
			get
			{
				if (!port.IsOpen) throw new InvalidOperationException("Port is closed");
				return port.BytesToRead > 0 ? port.ReadExisting() : "";
			}
		}

		public string Output
		{
			set
			{
				if (!port.IsOpen) throw new InvalidOperationException("Port is closed");
				port.Write(value);
			}
		}

		/// <summary>The event that last raised OnComm.</summary>
		[Browsable(false)]
		public short CommEvent
		{
			get { return commEvent; }
		}

		private void Port_ErrorReceived(object sender, SerialErrorReceivedEventArgs e)
		{
			MethodInvoker raise = delegate
			{
				commEvent = (short)MSCommLib.CommEventConstants.comEventFrame;
				if (OnComm != null) OnComm(this, EventArgs.Empty);
			};
			if (IsHandleCreated) BeginInvoke(raise); else raise();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing) port.Dispose();
			base.Dispose(disposing);
		}
	}
}
