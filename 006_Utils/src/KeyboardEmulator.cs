/*
 * Types keys by writing single bytes to a serial port fixed at COM1, 9600 baud, 8 data bits, no
 * parity, one stop bit. Every SendData overload ends in the byte-array version. That version opens
 * the port lazily on first use, so construction never touches the hardware. Key combinations are
 * built as a modifier _M code, the key, then the matching _B code, with 50 ms pauses between
 * bytes.
 */
using System;
using System.IO.Ports;
using System.Threading;

namespace Utils
{

	public class KeyboardEmulator
	{
		/// <summary>
		/// Values 0x20 to 0x7E equal their ASCII codes, so SendData(string) picks the same byte as
		/// the named member: 'A' casts to 0x41, which is C_A. Codes from 0x80 upward are not ASCII.
		/// For modifiers, the _M code is sent before the key and the _B code after it, as SendCtrlP
		/// shows.
		/// </summary>
		public enum Keys : byte
		{
			BS				 		     = 0x08,
			TAB				 		     = 0x09,
			ENTER			 		     = 0x0D,
			ESC				 		     = 0x1B,
			SPACE			 		     = 0x20,
			S_BANG			 		     = 0x21,
			S_QUOTES		 		     = 0x22,
			S_HASH			 		     = 0x23,
			S_DOLLAR		 		     = 0x24,
			S_PERCENT		 		     = 0x25,
			S_AMPERSAND		 		     = 0x26,
			S_GRAVE_ACCENT	 		     = 0x27,
			S_BRACKETS_ROUND_L		     = 0x28,
			S_BRACKETS_ROUND_R		     = 0x29,
			S_STAR			 		     = 0x2A,
			S_PLUS			 		     = 0x2B,
			S_COMMA			 		     = 0x2C,
			S_MINUS			 		     = 0x2D,
			S_DOT				 	     = 0x2E,
			S_SLASH			 		     = 0x2F,
			D_0				 		     = 0x30,
			D_1				 		     = 0x31,
			D_2				 		     = 0x32,
			D_3				 		     = 0x33,
			D_4				 		     = 0x34,
			D_5				 		     = 0x35,
			D_6				 		     = 0x36,
			D_7				 		     = 0x37,
			D_8				 		     = 0x38,
			D_9				 		     = 0x39,
			S_COLON			 		     = 0x3A,
			S_SEMICOLON		 		     = 0x3B,
			S_BRACKETS_ANGLE_L		     = 0x3C,
			S_EQUALS		 		     = 0x3D,
			S_BRACKETS_ANGLE_R		     = 0x3E,
			S_QUESTION_MARK	 		     = 0x3F,
			S_AT			 		     = 0x40,

			C_A				 		     = 0x41,
			C_B				 		     = 0x42,
			C_C				 		     = 0x43,
			C_D				 		     = 0x44,
			C_E				 		     = 0x45,
			C_F				 		     = 0x46,
			C_G				 		     = 0x47,
			C_H				 		     = 0x48,
			C_I				 		     = 0x49,
			C_J				 		     = 0x4A,
			C_K				 		     = 0x4B,
			C_L				 		     = 0x4C,
			C_M				 		     = 0x4D,
			C_N				 		     = 0x4E,
			C_O				 		     = 0x4F,
			C_P				 		     = 0x50,
			C_Q				 		     = 0x51,
			C_R				 		     = 0x52,
			C_S				 		     = 0x53,
			C_T				 		     = 0x54,
			C_U				 		     = 0x55,
			C_V				 		     = 0x56,
			C_W				 		     = 0x57,
			C_X				 		     = 0x58,
			C_Y				 		     = 0x59,
			C_Z				 		     = 0x5A,

			S_BRACKETS_SQUARE_L		     = 0x5B,
			S_BACKSLASH		 		     = 0x5C,
			S_BRACKETS_SQUARE_R		     = 0x5D,
			S_CARET			 		     = 0x5E,
			S_UNERSCORE		 		     = 0x5F,
			S_APOSTROPHE	 		     = 0x60,

			C_a				 		     = 0x61,
			C_b				 		     = 0x62,
			C_c				 		     = 0x63,
			C_d				 		     = 0x64,
			C_e				 		     = 0x65,
			C_f				 		     = 0x66,
			C_g				 		     = 0x67,
			C_h				 		     = 0x68,
			C_i				 		     = 0x69,
			C_j				 		     = 0x6A,
			C_k				 		     = 0x6B,
			C_l				 		     = 0x6C,
			C_m				 		     = 0x6D,
			C_n				 		     = 0x6E,
			C_o				 		     = 0x6F,
			C_p				 		     = 0x70,
			C_q				 		     = 0x71,
			C_r				 		     = 0x72,
			C_s				 		     = 0x73,
			C_t				 		     = 0x74,
			C_u				 		     = 0x75,
			C_v				 		     = 0x76,
			C_w				 		     = 0x77,
			C_x				 		     = 0x78,
			C_y				 		     = 0x79,
			C_z				 		     = 0x7A,

			S_BRACKETS_CURLY_L		     = 0x7B,
			S_PIPE			 		     = 0x7C,
			S_BRACKETS_CURLY_R		     = 0x7D,
			S_TILDE			 		     = 0x7E,

			CTRL_ALT_DEL	 		     = 0x80,
			CTRL_L_M		 		     = 0x81,
			SHIFT_L_M		 		     = 0x82,
			ALT_L_M			 		     = 0x83,
			CTRL_R_M		 		     = 0x84,
			SHIFT_R_M		 		     = 0x85,
			ALT_R_M			 		     = 0x86,
			SCLK_M			 		     = 0x87,
			CTRL_L_B		 		     = 0x91,
			SHIFT_L_B		 		     = 0x92,
			ALT_L_B			 		     = 0x93,
			CTRL_R_B		 		     = 0x94,
			SHIFT_R_B		 		     = 0x95,
			ALT_R_B			 		     = 0x96,
			SCLK_B			 		     = 0x97,

			F1				 		     = 0xA0,
			F2				 		     = 0xA1,
			F3				 		     = 0xA2,
			F4				 		     = 0xA3,
			F5				 		     = 0xA4,
			F6				 		     = 0xA5,
			F7				 		     = 0xA6,
			F8				 		     = 0xA7,
			F9				 		     = 0xA8,
			F10				 		     = 0xA9,
			F11				 		     = 0xAA,
			F12				 		     = 0xAB,

			Arr_UP			 		     = 0xD5,
			Arr_DOWN		 		     = 0xD6,
			Arr_LEFT		 		     = 0xD7,
			Arr_RIGHT		 		     = 0xD8

		}

		// constants
		private const int BAUD_RATE	 	 = 9600;
		private const int DATA_BITS  	 = 8;
		private const StopBits STOP_BITS = StopBits.One;
		private const Parity PARITY  	 = Parity.None;
		/// <summary>
		/// These settings are applied only in SerialOpenPort, each time the port is found closed,
		/// so every write goes to COM1.
		/// </summary>
		private const string PORT_NAME 	 = "COM1";
		private const int WRITE_BUF_SIZE = 8;
		private const bool DISCARD_NULL  = true;

		/// <summary>
		/// Created unopened in the constructor. The first SendData opens it, and no public member
		/// shown closes it.
		/// </summary>
		SerialPort m_Comport;
		Logger _log;

		public KeyboardEmulator()
		{
			m_Comport = new SerialPort();
			_log = Logger.GetInstance();
		}

		/// <summary>
		/// Sleeps 50 ms before writing, so consecutive Keys calls are spaced. The byte overload
		/// below does not sleep, so its callers add their own pauses.
		/// </summary>
		public void SendData(Keys key)
		{
			byte[] data = new byte[] {(byte)key};
			Thread.Sleep(50);
			this.SendData(data);
		}

		public void SendData(byte key)
		{
			byte[] data = new byte[] {key};
			this.SendData(data);
		}

		/// <summary>
		/// All sends funnel through this method. If SerialOpenPort fails, it only logs the error,
		/// so the Write that follows runs against a closed port and throws.
		/// </summary>
		public void SendData(byte[] send)
		{
			if (!this.IsOpen)
			{
				this.SerialOpenPort();
			}
			m_Comport.Write(send, 0, send.Length);
		}

		/// <summary>
		/// Sends one byte per character, 50 ms apart, with the char cast to byte keeping only its
		/// low 8 bits. Example: "Hi" sends 0x48 then 0x69, matching C_H and C_i. An empty string
		/// sends nothing and leaves the port unopened.
		/// </summary>
		public void SendData(string text)
		{
			for (int i = 0; i < text.Length; i++)
			{
				Thread.Sleep(50);
				this.SendData( (byte)(Convert.ToChar(text.Substring(i,1))) );
			}
		}

		/// <summary>
		/// Each byte also gets the Keys overload's own 50 ms wait, so the first byte goes after 50
		/// ms and the next two follow at about 100 ms gaps.
		/// </summary>
		public void SendCtrlP()
		{
			SendData(KeyboardEmulator.Keys.CTRL_R_M);
			Thread.Sleep(50);
			SendData(KeyboardEmulator.Keys.C_p);
			Thread.Sleep(50);
			SendData(KeyboardEmulator.Keys.CTRL_R_B);
		}

		/// <summary>
		/// The key is cast to byte, so it skips the extra wait. Timing is therefore 50 ms, Ctrl
		/// press, 50 ms, key, then about 100 ms before the Ctrl release.
		/// </summary>
		public void SendCtrlWithKey(KeyboardEmulator.Keys key)
		{
			SendData(KeyboardEmulator.Keys.CTRL_R_M);
			Thread.Sleep(50);
			SendData((byte)key);
			Thread.Sleep(50);
			SendData(KeyboardEmulator.Keys.CTRL_R_B);
		}

		/// <summary>
		/// All five writes use the byte overload, so only the explicit 50 ms sleeps separate them.
		/// Left Ctrl and left Alt are pressed, the 0xDB byte is sent, and both are released in the
		/// order they were pressed.
		/// </summary>
		public void AltCtrlDel()
		{
			SendData((byte)Keys.CTRL_L_M);
			Thread.Sleep(50);
			SendData((byte)Keys.ALT_L_M);
			Thread.Sleep(50);
			SendData((byte)0xDB);
			Thread.Sleep(50);
			SendData((byte)Keys.CTRL_L_B);
			Thread.Sleep(50);
			SendData((byte)Keys.ALT_L_B);
		}

		private bool IsOpen
		{
			get
			{
				return m_Comport.IsOpen;
			}
		}

		/// <summary>
		/// Locks the instance so concurrent callers cannot configure or open the port twice. The
		/// settings are written only while closed, because SerialPort rejects a PortName change on
		/// an open port.
		/// </summary>
		private void SerialOpenPort()
		{
			lock(this)
			{
				if(null == m_Comport)
				{ 
					m_Comport = new SerialPort();
				}

				if (!m_Comport.IsOpen)
				{
					m_Comport.BaudRate = BAUD_RATE;
					m_Comport.DataBits = DATA_BITS;
					m_Comport.StopBits = STOP_BITS;
					m_Comport.Parity = PARITY;
					m_Comport.PortName = PORT_NAME;
					m_Comport.WriteBufferSize = WRITE_BUF_SIZE;
					// Mono's SerialPort has no DiscardNull (NotImplementedException); it only drops received nulls.
					try { m_Comport.DiscardNull = DISCARD_NULL; } catch (NotImplementedException) { }

					// An open failure is logged through Logger instead of thrown, so control
					// returns to SendData normally.
					try
					{
						m_Comport.Open();
					}
					catch(Exception e)
					{
						_log.AddFailureMessage("Failed to open serial port {0}, Error: {1}", m_Comport.PortName, e.Message);
					}
				}
			}
		}

		/// <summary>
		/// Uses the same lock as opening. A close error is logged as a warning and is not rethrown.
		/// </summary>
		private void SerialClosePort()
		{
			try
			{
				lock(this)
				{
					if (m_Comport.IsOpen) 
					{ 
						m_Comport.Close(); 
					}
				}
			}
			catch(Exception e)
			{
				_log.AddWarningMessage("Failed to close serial port {0}, Error: {1}", m_Comport.PortName, e.Message);
			}
		}


	}
}
