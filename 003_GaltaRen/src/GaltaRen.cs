/*
 * Drives a serial-port device that reports line activity as single-byte codes and takes commands
 * as single-byte writes, and exposes what it reports as .NET events on a Windows Forms component.
 * SearchModem must run first: it opens the first of com1 to com5 that answers the handshake byte
 * and enables timer1, which polls the port every 10 ms and turns each incoming code into an event.
 * timer2 serves only as a one-shot delay: its Tick disables it, and the wait loops in timer1_Tick
 * and SearchModem spin on Application.DoEvents until that happens. Dialer, SelectLine, PlaySound,
 * StopSound and DriverStatus write command bytes through the shared one-byte buf, and
 * DriverPassword carries a value from one received code to a later one.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Windows.Forms.Design;
using System.ComponentModel;
using Microsoft.VisualBasic;

namespace GaltaRen
    {
        /// <summary>
        /// Both timers are Windows Forms timers, so polling, every event and every DoEvents wait
        /// run on the thread that pumps the message loop, and a slow handler delays the next read.
        /// </summary>
        public class GaltaRen : System.ComponentModel.Component
        	{
                #region  Event Arguments

            /// <summary>
            /// phoneNumber is the concatenation of every byte below 10 received in one package, so
            /// bytes 5, 5, 1 give "551". It stays null when no digit arrived. channelNumber is "1"
            /// to "8", taken from the start code.
            /// </summary>
            public class PhoneNumberEventArgs : EventArgs
            	{

                    public string phoneNumber;
                    public string channelNumber;

                    public PhoneNumberEventArgs(string phoneNumber, string channelNumber)
                    	{
                                            this.phoneNumber = phoneNumber;
                             
                                            this.channelNumber = channelNumber;
                              
                    	}
            	}

                /// <summary>
                /// Each field is a two-character slice of the date-time text that timer1_Tick
                /// builds, at positions 1, 3, 5 and 7. When that text runs short, the later slices
                /// come out shorter or empty.
                /// </summary>
                public class DateTimeEventArgs : EventArgs
                	{

                    public string Month;
                    public string Date;
                    public string  Hour;
                    public string Minute;

                    public DateTimeEventArgs(string month, string date, string hour, string minute)
                    	{
                                            Month = month;
                              
                                            Date = date;
                              
                                            Hour = hour;
                             
                                            Minute = minute;
                    	}
                	}

                /// <summary>
                /// Channel is the received code minus 200, so "0" to "8". For example, code 203
                /// gives "3".
                /// </summary>
                public class Hook_OnEventArgs : EventArgs
                	{

                    public string Channel;

                    public Hook_OnEventArgs(string channel)
                    	{
                                            Channel = channel;
                    	}
                	}

                /// <summary>
                /// Channel is the received code minus 220, so code 225 gives "5".
                /// </summary>
                public class Hook_OffEventArgs : EventArgs
                	{

                    public string Channel;

                    public Hook_OffEventArgs(string channel)
                    	{
                                            Channel = channel;
                    	}
                	}

                /// <summary>
                /// Channel is the received code minus 180, so code 181 gives "1".
                /// </summary>
                public class RingEventArgs : EventArgs
                	{

                    public string Channel;

                    public RingEventArgs(string channel)
                    	{
                                            Channel = channel;
                    	}
                	}

                public class ToneEventArgs : EventArgs
                	{

                    public string VoiceNumber;
                    public string Value;

                    public ToneEventArgs(string voiceNumber, string value)
                    	{
                                            VoiceNumber = voiceNumber;
                              
                                            Value = value;
                    	}
                	}

                /// <summary>
                /// Password is the decimal text of the two-byte value that follows code 42, from 0
                /// to 65535.
                /// </summary>
                public class DriverGetInEventArgs : EventArgs
                	{

                    public string Password;

                    public DriverGetInEventArgs(string password)
                    	{
                                            Password = password;
                    	}
                	}

                /// <summary>
                /// Password is the decimal text of the two-byte value that follows code 43, from 0
                /// to 65535.
                /// </summary>
                public class DriverGetOutEventArgs : EventArgs
                	{

                    public string Password;

                    public DriverGetOutEventArgs(string password)
                    	{
                                            Password = password;
                    	}
                	}

                /// <summary>
                /// Raised for two codes. After 44, Password holds the newly received value and
                /// Price is empty. After 45, Password holds the value stored from the last 44 ("0"
                /// before any 44 or after DriverStatus(false)) and Price holds the value read after
                /// 45.
                /// </summary>
                public class DriverPriceEventArgs : EventArgs
                	{

                    public string Password;
                    public string Price;

                    public DriverPriceEventArgs(string password, string price)
                    	{
                                            Password = password;
                              
                                            Price = price;
                    	}
                	}

                #endregion

                #region  Events

            /// <summary>
            /// Every event below is raised from timer1's Tick on the UI thread.
            /// </summary>
            public delegate void PhoneNumberEvent(PhoneNumberEventArgs e);
            public event PhoneNumberEvent Number;

            public delegate void DateTimeEvent(DateTimeEventArgs e);
            public event DateTimeEvent DateTime;

            public delegate void Hook_OnEvent(Hook_OnEventArgs e);
            public event Hook_OnEvent Hook_On;

            public delegate void Hook_OffEvent(Hook_OffEventArgs e);
            public event Hook_OffEvent Hook_Off;

            public delegate void RingEvent(RingEventArgs e);
            public event RingEvent Ring;

            public delegate void ToneEvent(ToneEventArgs e);
            public event ToneEvent Tone;

            public delegate void DriverGetInEvent(DriverGetInEventArgs e);
            public event DriverGetInEvent DriverGetIn;

            public delegate void DriverGetOutEvent(DriverGetOutEventArgs e);
            public event DriverGetOutEvent DriverGetOut;

            public delegate void DriverPriceEvent(DriverPriceEventArgs e);
            public event DriverPriceEvent DriverPrice;

                #endregion

                #region  Constant Values

            /// <summary>
            /// Codes 220, 200 and 180 are bases to which the device adds a channel offset of 0 to
            /// 8. The start and acknowledge bases (100 and 20) accept offsets 1 to 8 only, because
            /// their checks use a strict lower bound.
            /// </summary>
            const byte hook_off_code = 220;
            const byte hook_on_code = 200;
            const byte ring_detected_code = 180;
            /// <summary>
            /// Closes both the number package and the date-time part that may follow code 140
            /// inside it.
            /// </summary>
            const byte end_package_code = 150;
            const byte date_time_package_code = 140;
            const byte start_package_code = 100;
            const byte voice_package_code = 90;
            /// <summary>
            /// Base added to the channel number in SelectLine and StopSound.
            /// </summary>
            const byte Line_on_hook = 70;
            /// <summary>
            /// Base added to the channel number in PlaySound.
            /// </summary>
            const byte Line_off_hook = 70;
            /// <summary>
            /// First byte Dialer writes, ahead of the digit bytes.
            /// </summary>
            const byte dial_num_package_code = 60;
            //-----------------------
            const byte DPrice = 45;
            /// <summary>
            /// Received codes 42 to 45 are each followed by two data bytes, low byte first. Codes
            /// 40 and 41 are only written, by DriverStatus.
            /// </summary>
            const byte DriverPass = 44;
            const byte DriverOutput = 43;
            const byte DriverInput = 42;
            const byte PC_NACK = 41;
            const byte PC_ACK = 40;
            /// <summary>
            /// Handshake byte that SearchModem writes. A device answers with 21 to 28.
            /// </summary>
            const byte pc_ack_code = 20;

                #endregion

                #region  Variables

            System.ComponentModel.IContainer components = null;
            /// <summary>
            /// One-byte send buffer shared by every writer. Each writer fills it and writes it at
            /// once, so nothing in it matters between calls.
            /// </summary>
            byte[] buf = new byte[1];
            /// <summary>
            /// The timers created here are replaced in InitializeComponent by container-owned ones,
            /// and those replacements carry the Tick handlers.
            /// </summary>
            System.Windows.Forms.Timer timer1 = new System.Windows.Forms.Timer();
            /// <summary>
            /// One-shot delay. Each wait sets its own interval, enables the timer, then loops until
            /// timer2_Tick switches it off.
            /// </summary>
            System.Windows.Forms.Timer timer2 = new System.Windows.Forms.Timer();
            System.IO.Ports.SerialPort serialPort1 = new System.IO.Ports.SerialPort();
            /// <summary>
            /// Channel of the package being read, 1 to 8, taken from the start code and reported
            /// with the number.
            /// </summary>
            int channel_number = 0;
            /// <summary>
            /// Guards SearchModem against re-entry. Its DoEvents wait lets UI handlers run, and one
            /// of them could call SearchModem again mid-scan.
            /// </summary>
            bool wait_for_modem_response = false;
            /// <summary>
            /// Last value received after code 44. A later code 45 reports it as the password, and
            /// DriverStatus(false) resets it to 0.
            /// </summary>
            int DriverPassword = 0;

                #endregion

            protected override void Dispose(bool disposing)
            	{
                    if (disposing && components != null)
                    	{
                            components.Dispose();
                    	}
                    base.Dispose(disposing);
            	}
            /// <summary>
            /// Swaps the timers from the field initializers for container-owned ones before wiring
            /// Tick. This way the handlers sit on the same instances the rest of the class enables,
            /// and the container holds everything Dispose must release.
            /// </summary>
            private void InitializeComponent()
            	{
                    components = new System.ComponentModel.Container();
                    this.timer1 = new System.Windows.Forms.Timer(components);
                    this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
                    this.timer2 = new System.Windows.Forms.Timer(components);
                    this.timer2.Tick += new System.EventHandler(this.timer2_Tick);
                    // Disposing the component disposes the timers and the port, which closes it.
                    components.Add(serialPort1);
            	}

            /// <summary>
            /// container must not be null, because Add is called on it before anything else. No
            /// port name is set here, so nothing is opened and no polling happens until SearchModem
            /// finds a device.
            /// </summary>
            public GaltaRen(System.ComponentModel.IContainer container)
            	{
                    container.Add(this);
                    InitializeComponent();

                    

                    //Disable Timers
                    timer1.Enabled = false;
                    timer2.Enabled = false;
                    //Set Timers Interval
                    timer1.Interval = 10;
                    // 600 ms is only a starting value. Every wait sets its own interval (5 or 1000
                    // ms) before enabling timer2.
                    timer2.Interval = 600;



                    // Mono has no setter for ReceivedBytesThreshold and throws
                    // NotImplementedException; 1 is its default there anyway.
                    try
                    	{
                            serialPort1.ReceivedBytesThreshold = 1;
                    	}
                    catch (NotImplementedException)
                    	{
                    	}
                    // Only the baud rate is set, so the other port settings keep their SerialPort
                    // defaults.
                    serialPort1.BaudRate = 38400;
            	}

            
            /// <summary>
            /// Handles one code per tick. It reads a byte and tests it in turn against the hook,
            /// ring, driver and start-of-package codes. A start code makes the handler stay in a
            /// read loop until the package's end code arrives.
            /// </summary>
            private void timer1_Tick(object sender, System.EventArgs e)
            	{

                    int val_tmp = 0;
                    int low_byte = 0;
                    string num = null;
                    string month, date, hour, minute;

                    month = null;
                    date = null;
                    hour = null;
                    minute = null;

                    string date_time_txt = null;

                    // ReadByte blocks until a byte is available, so returning here keeps an idle
                    // tick from freezing the UI thread.
                    if (serialPort1.BytesToRead == 0)
                    	{
                            return;
                    	}

                    val_tmp = serialPort1.ReadByte();


                    // The ranges are inclusive, so 220 to 228 map to channels 0 to 8. When no
                    // handler is attached, the return is skipped and the byte falls through to the
                    // start-code check below, which may read the next waiting byte in its place.
                    if (val_tmp >= hook_off_code && val_tmp <= (hook_off_code + 8))
                    	{

                            if (Hook_Off != null)
                            	{
                                            Hook_Off(new Hook_OffEventArgs((val_tmp - hook_off_code).ToString()));
                                            return;
                             
                            	}

                    	}
                    else if (val_tmp >= hook_on_code && val_tmp <= (hook_on_code + 8))
                    	{

                            if (Hook_On != null)
                            	{
                                            Hook_On(new Hook_OnEventArgs((val_tmp - hook_on_code).ToString()));
                                            return;
                              
                            	}

                    	}
                    else if (val_tmp >= ring_detected_code && val_tmp <= (ring_detected_code + 8))
                    	{

                            if (Ring != null)
                            	{
                                            Ring(new RingEventArgs((val_tmp - ring_detected_code).ToString()));
                                            return;
                              
                            	}

                    	}

                    // Each driver code carries two more bytes. Before each read, timer2 gives a 5
                    // ms pause with timer1 off, so DoEvents cannot run this handler again. If a
                    // byte has not arrived after the pause, ReadByte blocks until it does.
                    if (val_tmp == DPrice)
                    	{
                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            // Ends once timer2_Tick clears Enabled after the 5 ms interval.
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            // The first data byte is the low byte.
                            low_byte = serialPort1.ReadByte();

                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                    	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            // The second byte is the high byte, so 16 then 2 gives 2 * 256 + 16 =
                            // 528.
                            val_tmp = 256 * serialPort1.ReadByte() + low_byte;

                            //Driver Price
                            if (DriverPrice != null)
                            	{
                                            // The password reported here is whatever the last code
                                            // 44 stored.
                                            DriverPrice(new DriverPriceEventArgs(DriverPassword.ToString(), val_tmp.ToString()));
                              
                            	}

                            return;

                    	}


                    if (val_tmp == DriverPass)
                    	{
                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            low_byte = serialPort1.ReadByte();

                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            val_tmp = 256 * serialPort1.ReadByte() + low_byte;

                            // Stored so that a later code 45 can report its price against this
                            // value.
                            DriverPassword = val_tmp;

                            //Driver Price
                            if (DriverPrice != null)
                            	{
                                            // Only the password is known at this point, so Price
                                            // is passed as an empty string.
                                            DriverPrice(new DriverPriceEventArgs(val_tmp.ToString(), ""));
                             
                            	}

                            return;

                    	}



                    if (val_tmp == DriverInput)
                    	{
                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            low_byte = serialPort1.ReadByte();

                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            // Same low-then-high assembly as the price, e.g. 232 then 3 gives
                            // 1000.
                            val_tmp = 256 * serialPort1.ReadByte() + low_byte;


                            if (DriverGetIn != null)
                            	{
                                            DriverGetIn(new DriverGetInEventArgs(val_tmp.ToString()));
                              
                            	}

                            return;

                    	}

                    if (val_tmp == DriverOutput)
                    	{
                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            low_byte = serialPort1.ReadByte();

                            timer2.Enabled = false;
                            timer2.Interval = 5;
                            timer2.Enabled = true;
                            timer1.Enabled = false;
                            while (timer2.Enabled == true)
                            	{
                                            Application.DoEvents();
                            	}
                            timer1.Enabled = true;

                            val_tmp = 256 * serialPort1.ReadByte() + low_byte;


                            if (DriverGetOut != null)
                            	{
                                            DriverGetOut(new DriverGetOutEventArgs(val_tmp.ToString()));
                              
                            	}

                            return;

                    	}


                    // Codes 101 to 108 open a package for channels 1 to 8. Code 100 itself is not
                    // accepted.
                    if (val_tmp > start_package_code && val_tmp <= (start_package_code + 8))
                    	{
                        	//This is new Data 
                    	}
                    else
                    	{
                            //No New Data
                            if (serialPort1.BytesToRead > 0)
                            	{
                                            // If the first byte was not a start code, at most one
                                            // more waiting byte is tried as one. If that also
                                            // fails, the tick ends and both bytes are dropped.
                                            val_tmp = serialPort1.ReadByte();
                            	}


                            if (!(val_tmp > start_package_code && val_tmp <= (start_package_code + 8)))
                            	{
                                            return;
                             
                            	}

                    	}

                    // For example, start code 103 gives channel 3.
                    channel_number = val_tmp - start_package_code ;

                    // Reads until the end code 150. The wait loops have no time limit, so the tick
                    // returns only once a package ends. timer1 is off meanwhile so its own Tick
                    // cannot run again inside DoEvents and take package bytes as new codes.
                    timer1.Enabled = false;
                    // Inside the package, bytes below 10 are digits appended to num, 140 starts
                    // the date-time part, 150 ends the package, and any other value is skipped.
                    while(true)
                    		{
                    while(serialPort1.BytesToRead == 0)
	                     	{
                                                            Application.DoEvents();
	                     	}
                            val_tmp = serialPort1.ReadByte();

                            if (val_tmp == end_package_code)
                            {
                                        if (Number != null)
                                            {
                                                // num is still null here if the package held no
                                                // digit bytes.
                                                Number(new PhoneNumberEventArgs(num, channel_number.ToString()));
                                            }
                                    break;
                            }
                            else if (val_tmp ==  date_time_package_code)
                            	{
                                            // Every byte up to 150 is appended as its decimal
                                            // text, so bytes 1, 2, 2, 5, 0, 9, 3, 0 build
                                            // "12250930" and split into month "12", date "25",
                                            // hour "09", minute "30". A byte of 10 or more adds
                                            // several characters and shifts every later slice.
                                            while (true)
                                        		{
                                                    while (serialPort1.BytesToRead == 0)
	                                            		{
                                                                                        Application.DoEvents();
	                                            		}
                                                    val_tmp = serialPort1.ReadByte();
                                                    if (val_tmp == end_package_code)
                                                    	{
                                                                                month = Strings.Mid(date_time_txt, 1, 2);
                                                                                date = Strings.Mid(date_time_txt, 3, 2);
                                                                                hour = Strings.Mid(date_time_txt, 5, 2);
                                                                                minute = Strings.Mid(date_time_txt, 7, 2);

                                                                                if (Number != null)
                                                                                	{
                                                                                                // Number is raised before DateTime, so DateTime
                                                                                                // handlers run after the number has already been
                                                                                                // reported.
                                                                                                Number(new PhoneNumberEventArgs(num, channel_number.ToString()));
                                                                                	}

                                                                                if (DateTime != null)
                                                                                	{
                                                                                                DateTime(new DateTimeEventArgs(month, date, hour, minute));
                                                         
                                                                                	}

                                                      break; 
                                                    	}
                                                    else
                                                    	{
                                                                                date_time_txt = date_time_txt + Convert.ToString(val_tmp) ;
                                                    	}

                                        		}
                                            // Leaves the outer loop as well, since the 150 read in
                                            // the date-time part also closes the whole package.
                                            break;
                               	}
                            else if(val_tmp < 10)
                            	{
                                    // Convert.ToString of an int below 10 gives that single digit,
                                    // so byte 7 appends "7".
                                    num = num + Convert.ToString(val_tmp);
                            	}
                    		}
                    // Polling goes on unless an event handler's search closed the port.
                    timer1.Enabled = serialPort1.IsOpen;
            	}

            /// <summary>
            /// Switching itself off on the first Tick makes timer2 one-shot, and that change is the
            /// signal the DoEvents wait loops watch for.
            /// </summary>
            private void timer2_Tick(object sender, System.EventArgs e)
            	{
                    //Disable Timer Two
                    timer2.Enabled = false;
            	}

            //----------------

            public string SearchModem()
            	{

                    // A search already running returns null at once. Otherwise the result is "0"
                    // when no port answers, or the device's reply minus 20 as text.
                    if (wait_for_modem_response == true)
                    	{
                            return null;
                    	}

                    wait_for_modem_response = true;
                    //Variables
                    byte j = 0;
                    int val_tmp = 0;

                    //Disable Timer 1
                    timer1.Enabled = false;

                    //If Port sate is opened close it
                    if (serialPort1.IsOpen)
                    	{
                            // The port must be closed before PortName can be changed, because
                            // SerialPort rejects the change on an open port.
                            serialPort1.Close();
                    	}

                    //Start from 1
                    j = 1;

                    //test all ports
                    for (; j < 6; j++)
                    	{
                            // j runs from 1 to 5, so only com1 to com5 are tried.
                            serialPort1.PortName = "com" + j.ToString();
                     
                            try
                            	{
                                            //Open Current Port State
                                            //If Port faild goto next Port
                                            serialPort1.Open();

                                            buf[0] = pc_ack_code;
                                            serialPort1.Write(buf, 0, 1);

                                            //Wait for esponse 
                                            timer2.Enabled = false;
                                            // Gives each port up to 1000 ms to answer the
                                            // handshake.
                                            timer2.Interval = 1000;
                                            timer2.Enabled = true;
                                            // Exits when a byte arrives or when timer2's Tick
                                            // switches it off after 1000 ms.
                                            while (serialPort1.BytesToRead == 0 & timer2.Enabled == true)
                                            	{
                                                                     
                                                    Application.DoEvents();
                                            	}

                                            //If timer2 is disabled port dosn't have modem
                                            if (timer2.Enabled == false)
                                            	{
                                                            // No byte came within the timeout, so this port is
                                                            // given up.
                                                            serialPort1.Close();
                                     
                                                    continue;
                                            	}

                                            // Stops the pending timeout now that a byte has
                                            // arrived.
                                            timer2.Enabled = false;


                                            //If val_tmp is an acknowledge code then this is modem
                                            val_tmp = serialPort1.ReadByte();
                                            // Accepts replies 21 to 28. Otherwise one more waiting
                                            // byte, if any, gets the same test before the port is
                                            // given up.
                                            if (val_tmp > pc_ack_code && val_tmp <= (pc_ack_code + 8))
                                            	{
                                        		}
                                            else
                                            	{
                                            //No Modem
                                            if (serialPort1.BytesToRead > 0)
                                            	{
                                                                    val_tmp = serialPort1.ReadByte();
                                            	}

                                                            if (!(val_tmp > pc_ack_code && val_tmp <= (pc_ack_code + 8)))
                                                            	{
                                            //Close Port state
                                                                            serialPort1.Close();
                                                                    continue;
                                                            	}
                                            	}
                            	}
                                catch
                                {
                                    // A failure to open or to write moves on to the next port
                                    // number.
                                    continue;
                                }

                    		//This is right answer
                    		break;
                    		}
                    // j reaches 6 only when the loop ran out without a break. timer1 then stays
                    // off, so no polling happens.
                    if (j == 6)
                    	{
                            wait_for_modem_response = false;
                            //No Modem Founded
                            return "0";
                    	}

                    // Polling starts only once a device has answered.
                    timer1.Enabled = true;


                    // For example, reply 23 gives "3".
                    val_tmp = val_tmp - pc_ack_code ;


                    wait_for_modem_response = false;
                    return val_tmp.ToString();

            	}

            /// <summary>
            /// Returns silently unless SearchModem has opened the port. It sends 60, then one byte
            /// per character: 'p' or 'P' becomes 10, and any other character becomes its
            /// Conversion.Val value. So "5p2" sends 60, 5, 10, 2.
            /// </summary>
            public void Dialer(string PhoneNumber)
            	{
                    string sabapensnum = null;
                    int val_tmp = 0;

                    if (serialPort1.IsOpen != true)
                    	{
                            return;
                    	}

                    buf[0] = dial_num_package_code;
                    serialPort1.Write(buf, 0, 1);

                    // Strings.Mid and Strings.Len are 1-based, so the index runs from 1 up to the
                    // length.
                    for (val_tmp = 1; val_tmp <= Strings.Len(PhoneNumber); val_tmp++)
                    	{
                            sabapensnum = Strings.Mid(PhoneNumber, val_tmp, 1);

                            if (sabapensnum == "p" | sabapensnum == "P")
                            	{
                                            buf[0] = 10;
                                            serialPort1.Write(buf, 0, 1);
                            	}
                            else
                            	{
                                            // A character Val cannot read as a number, such as
                                            // '-', yields 0, so a 0 byte is sent for it.
                                            buf[0] = Convert.ToByte(Conversion.Val(sabapensnum));
                                            serialPort1.Write(buf, 0, 1);
                            	}
                    	}

            	}

            /// <summary>
            /// Returns silently if the port is closed. It sends 90 plus VoiceNumber, then 70 plus
            /// ChannelNumber, so "3" and "2" send 93 and 72. Convert.ToByte throws FormatException
            /// for non-numeric text and OverflowException when a value or sum passes 255.
            /// </summary>
            public void SelectLine(string VoiceNumber, string ChannelNumber)
            	{
                    if (serialPort1.IsOpen != true)
                    	{
                            return;
                    	}


                    buf[0] = Convert.ToByte(voice_package_code + Convert.ToByte(VoiceNumber));
                    serialPort1.Write(buf, 0, 1);
                    
                    buf[0] = Convert.ToByte(Line_on_hook + Convert.ToByte(ChannelNumber));
                    serialPort1.Write(buf, 0, 1);
            	}

            /// <summary>
            /// Returns silently if the port is closed. For example, voice "1" and channel "4" send
            /// 91 then 74. Non-numeric or oversized input throws from Convert.ToByte, just as in
            /// SelectLine.
            /// </summary>
            public void PlaySound(string VoiceNumber, string ChannelNumber)
            	{
                    if (serialPort1.IsOpen != true)
                    	{
                            return;
                    	}


                    // Sends 90 plus the voice number, then 70 plus the channel as the line's
                    // off-hook code.
                    buf[0] = Convert.ToByte(voice_package_code + Convert.ToByte(VoiceNumber));
                    serialPort1.Write(buf, 0, 1);

                    buf[0] = Convert.ToByte(Line_off_hook + Convert.ToByte(ChannelNumber));
                    serialPort1.Write(buf, 0, 1);
            	}

            /// <summary>
            /// Returns silently if the port is closed, and sends 90 plus VoiceNumber, then 70 plus
            /// ChannelNumber. For example, "2" and "5" send 92 and 75.
            /// </summary>
            public void StopSound(string VoiceNumber, string ChannelNumber)
            	{
                    if (serialPort1.IsOpen != true)
                    	{
                            return;
                    	}


                    buf[0] = Convert.ToByte(voice_package_code + Convert.ToByte(VoiceNumber));
                    serialPort1.Write(buf, 0, 1);

                    buf[0] = Convert.ToByte(Line_on_hook + Convert.ToByte(ChannelNumber));
                    serialPort1.Write(buf, 0, 1);
            	}

            /// <summary>
            /// Answers the device after a driver code: true sends 40, and false sends 41 and resets
            /// DriverPassword, so a later code 45 reports "0" until a new 44 arrives. It writes
            /// without checking IsOpen, so the port must be open, since SerialPort.Write throws
            /// InvalidOperationException on a closed port.
            /// </summary>
            public void DriverStatus(bool status)
            	{
                    if (status == true)
                    	{
                            buf[0] = PC_ACK;
                    	}
                    else
                    	{
                            buf[0] = PC_NACK;
                            DriverPassword = 0;
                    	}
                    serialPort1.Write(buf, 0, 1);
            	}
        }
}
