using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Collections.Generic;

namespace Obbetia
{
    public class MCReadLibNet
    {
        #region Definitions of Constant Values

        /// <summary>
        /// Groups the numeric and string constants shared with the native driver. The values must
        /// stay identical to the driver's.
        /// </summary>
        public class Def
        {
            #region EnumDef

            /// <summary>
            /// Track Identification
            /// </summary>
            public enum TRACK
            {
                /// <summary>
                /// These values are passed unchanged to MCRSelectTrack, so their numbers must match
                /// what the driver expects. Do not renumber them.
                /// </summary>
                ALL_TRACK = 0,			// All tracks
                ISO1_TRACK = 1,			// ISO track 1
                ISO2_TRACK = 2,			// ISO track 2
                JIS2_TRACK = 3,			// JIS-2 track
                ISO3_TRACK = 4,			// ISO track 3
                ISO1_ISO2_TRACK = 5,	// ISO track 1 and ISO track 2
                ISO1_JIS2_TRACK = 6,	// ISO track 1 and JIS-2 track
                ISO1_ISO3_TRACK = 7,	// ISO track 1 and ISO track 3
                ISO2_JIS2_TRACK = 8,	// ISO track 2 and JIS-2 track
                ISO2_ISO3_TRACK = 9	// ISO track 2 and ISO track 3
            }

            /// <summary>
            /// Device Status
            /// </summary>
            public enum STATUS
            {
                /// <summary>
                /// These codes are single bits, except for MCR_DATA_ERROR. A status can therefore
                /// combine several errors, so test them with bitwise AND rather than equality. For
                /// example, 0x0C means both buffer overflow and data too short.
                /// </summary>
                MCR_NO_DATA = 0x00,		// No data avariilable
                MCR_DATA_SUCCESS = 0x01,	// Data successfully read
                MCR_BUFFER_FULL_ERR = 0x04,	// Buffer overflow
                MCR_DATASHORT_ERR = 0x08,	// Data too short
                MCR_DATA_ERR1 = 0x10,	// No magnetic field reversed was derived (No start SENTINEL)
                MCR_DATA_ERR2 = 0x20,	// Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
                MCR_PULSE_ERR1 = 0x40,	// Interval between 1 bit (YU) of readout data is outside error range"
                MCR_PULSE_ERR2 = 0x80,	// The clock count to convert readout data into 1 bit (YU) exceeds error level"
                MCR_TIMEOUT_ERR = 0x100,	// The delay was delayed for ten seconds and a timeout occurred
                MCR_CARDSPEED_ERR1 = 0x200,	// Card speed was too fast
                MCR_CARDSPEED_ERR2 = 0x400,	// Card speed was too slow
                MCR_PARITY_ERR = 0x800,	// The parity of 5-degree/7-degree code is not regular
                MCR_STX_NOTFOUND = 0x1000,	// STX code is not detected
                MCR_ETX_NOTFOUND = 0x2000,	// ETX code is not detected
                MCR_PACKET_LRC_ERR = 0x4000,	// Packet LRC error
                /// <summary>
                /// 0x100000 lies well above the 0x4000 error range, so a power-off state can be
                /// told apart from any read error bit.
                /// </summary>
                MCR_AUTO_POWER_OFF = 0x100000,	// Power is off. Please input one bit yourself

                /// <summary>
                /// -1 has every bit set, so check it by equality before any bitwise test. Otherwise
                /// it would appear to match every flag.
                /// </summary>
                MCR_DATA_ERROR = -1,	// Invalid data

            }



            /// <summary>
            /// Device Data Size
            /// </summary>
            public enum DATA_SISE
            {
                /// <summary>
                /// Buffer lengths in bytes that MCRRead passes to the driver for each track. They
                /// must not be smaller than what the driver writes.
                /// </summary>
                MCR_JIS2SIZE = 69,
                MCR_ISO1SIZE = 76,
                MCR_ISO2SIZE = 37,
                MCR_ISO3SIZE = 104,
                /// <summary>
                /// A single size shared by all four tracks in MCRReadRaw.
                /// </summary>
                MCR_RAWSIZE = 92
            }

            /// <summary>
            /// device model
            /// </summary>
            public enum MODEL
            {
                /// <summary>
                /// These values are compared against the result of MCRGetModelInfo.
                /// </summary>
                MCR_MODEL_JIS2 = 0x00,	// JIS2
                MCR_MODEL_ISO3 = 0x01,	// ISO3
                MCR_MODEL_INVALID = -1	// INVALID
            }
            #endregion

            #region Event Message String Def

            /// <summary>
            /// Card Read Event
            /// </summary>
            public const string MCR_EVENT_READING = "MCREventReading";

            /// <summary>
            /// Auto power off event
            /// </summary>
            public const string MCR_EVENT_APO = "MCREventAPO";

            #endregion

            #region Error Constant Def

            /// <summary>
            /// A driver return code meaning the called function is not supported on this device or
            /// driver.
            /// </summary>
            public const int FUNCTION_UNSUPPORT = -6;                      // Not support this function!


            #endregion
        }
        #endregion

        #region API Functions

        /// <summary>
        /// Public wrappers around the native calls. Each wrapper turns a thrown exception into a
        /// message box and returns 0 instead of rethrowing. MCRRead and MCRReadRaw are the
        /// exceptions, because they catch only MissingMethodException.
        /// </summary>
        public class Api
        {
            /// <summary>
            /// Function:Release the resource when the program is over.
            /// </summary>
            /// <returns>Status</returns>
            public static Int32 MCRClose()
            {
                // nResult stays 0 if the driver call throws, so callers cannot tell a caught
                // exception from a 0 result by the return value alone. The same pattern holds in
                // every wrapper in this class.
                Int32 nResult = 0;
                try
                {
                    // Lets the driver release the device. It pairs with MCROpen.
                    nResult = dllApi.MCRClose();
                }
                catch (Exception ex)
                {
                    // The exception is shown in a message box and then swallowed. This needs a UI
                    // thread that can show a dialog, and it blocks until the user closes the box.
                    MessageBox.Show(ex.ToString(), "Info MCRClose()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Registers a window handle (Win32 API) of the main window in order 
            ///             to use it as a parent window when a dialog is displayed, etc.
            ///             When this window handler is not set, a dialog will be displayed 
            ///             in front of the screen.
            /// </summary>
            /// <param name="hWnd">
            /// Window handle of the main window; A parent window when a dialog is displayed, etc.
            /// </param>
            /// <returns>Status</returns>
            public static Int32 MCROpen(IntPtr hWnd)
            {
                Int32 nResult = 0;
                try
                {
                    // A zero handle is allowed. The driver then shows its dialogs without a parent
                    // window.
                    nResult = dllApi.MCROpen(hWnd);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCROpen()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Selects a readable track(s).
            /// Note:   The specified target track is written in the EEPROM of the device, and the setting is kept even 
            ///         after the power of the device is off.
            ///         In that reason, it is recommended to set the setting commonly used.
            /// </summary>
            /// <param name="dwTargetTrack">Track number to select.</param>
            /// <returns>Status</returns>
            public static Int32 MCRSelectTrack(Int32 dwTargetTrack)
            {
                Int32 nResult = 0;
                try
                {
                    // The argument is expected to be one of the Def.TRACK values, 0 through 9.
                    // Because the setting is written to the device's EEPROM, repeated calls wear
                    // that memory, so avoid calling this on every read.
                    nResult = dllApi.MCRSelectTrack(dwTargetTrack);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRSelectTrack()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Sets the use of event notification.
            /// </summary>
            /// <param name="bEnable">true :Event notification valid; 
            ///                       false:Event notification invalid</param>
            /// <returns>Status</returns>
            public static Int32 MCRSetEventNotification(bool bEnable)
            {
                Int32 nResult = 0;
                try
                {
                    // The bool is marshalled with the default P/Invoke rule, as a 4-byte Win32
                    // BOOL.
                    nResult = dllApi.MCRSetEventNotification(bEnable);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRSetEventNotification()");
                }
                return nResult;
            }

            /// <summary>
            ///  Function:Gets the specified value that is used for event notification.
            /// </summary>
            /// <returns>
            /// Actually can return two types of value, True and False.
            /// between Greater than 0 returns if event notified is True, and Return False when 0.
            /// </returns>
            public static Int32 MCRGetEventNotification()
            {
                Int32 nResult = 0;
                try
                {
                    // Any value greater than 0 means notification is on, and 0 means it is off.
                    // Compare against 0 rather than against 1.
                    nResult = dllApi.MCRGetEventNotification();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRGetEventNotification()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Obtains the Error status of the device.
            /// Note:   Api in dll the contracts are different API, and is not obtained 
            ///         readout results even.
            /// </summary>
            /// <returns>Status</returns>
            public static Int32 MCRGetStatus()
            {
                Int32 nResult = 0;
                try
                {
                    nResult = dllApi.MCRGetStatus();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRGetStatus()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Sets the delay when the magnetic card is not going to be manipulated.
            /// Note:   Please set value between 0-3600 seconds, 
            ///         Or the code in other value will allow command to be executed after this calling.
            ///         Setting value 0 seconds means power-off function is Disabled.
            /// </summary>
            /// <param name="dwTime">Power off time is about the specified value.</param>
            /// <returns>Status</returns>
            public static Int32 MCRSetAutoPowerOff(Int32 dwTime)
            {
                Int32 nResult = 0;
                try
                {
                    // Valid values are 0 to 3600 seconds, and 0 disables auto power-off. This
                    // wrapper passes the value through without checking the range.
                    nResult = dllApi.MCRSetAutoPowerOff(dwTime);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRSetAutoPowerOff()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Gets the specified value of the delay when the magnetic card is not going to be manipulated.
            /// </summary>
            /// <param name="dwTime">Powering-off time specified time</param>
            /// <returns>Status</returns>
            public static Int32 MCRGetAutoPowerOff(out Int32 dwTime)
            {
                Int32 nResult = 0;
                Int32 SendTime = 0;
                try
                {
                    // The native function takes a ref, but the public wrapper exposes an out. The
                    // local variable starts at 0 so dwTime is still assigned when the call throws.
                    nResult = dllApi.MCRGetAutoPowerOff(ref SendTime);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRGetAutoPowerOff()");
                }

                // Assigned outside the try block so the out parameter is set on both the success
                // and the exception path. After an exception it is 0, which reads the same as
                // "auto power-off disabled".
                dwTime = SendTime;
                return nResult;
            }

            /// <summary>
            /// Function:When sets the delay when the magnetic card is not going to be manipulated, 
            ///         and the power is off, it will cancel the function to prevent the power off. 
            ///         When the power has been turned off, initialization of the device will be done.
            /// </summary>
            /// <returns>Status</returns>
            public static Int32 MCRResume()
            {
                Int32 nResult = 0;
                try
                {
                    // Call this after an MCR_AUTO_POWER_OFF status or event to bring the device
                    // back before the next read.
                    nResult = dllApi.MCRResume();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRResume()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Detects a model of the inserted magnetic card.
            /// </summary>
            /// <returns>Status</returns>
            public static Int32 MCRGetModelInfo()
            {
                Int32 nResult = 0;
                try
                {
                    // The result is expected to match Def.MODEL: 0 for JIS2, 1 for ISO3, or -1 for
                    // invalid.
                    nResult = dllApi.MCRGetModelInfo();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRGetModelInfo()");
                }
                return nResult;
            }

            /// <summary>
            /// Function:Obtains a valid data length in the buffer.
            /// </summary>
            /// <param name="DataLenJIS2">Data length of JIS-2. </param>
            /// <param name="DataLenISO1">Data length of ISO1. </param>
            /// <param name="DataLenISO2">Data length of ISO2. </param>
            /// <param name="DataLenISO3">Data length of ISO3. </param>
            /// <returns>Status</returns>
            public static Int32 MCRGetDataLength(out byte DataLenJIS2, out byte DataLenISO1, out byte DataLenISO2, out byte DataLenISO3)
            {
                Int32 nResult = 0;

                // The locals start at 0 so that each reported length is 0 if the driver call
                // throws. A length is a byte, so it can never exceed 255.
                byte JIS2Len = 0;
                byte ISO1Len = 0;
                byte ISO2Len = 0;
                byte ISO3Len = 0;

                try
                {
                    nResult = dllApi.MCRGetDataLength(ref JIS2Len, ref ISO1Len, ref ISO2Len, ref ISO3Len);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRGetDataLength()");
                }
                // Assigned after the catch block so every out parameter is set even after an
                // exception was shown.
                DataLenJIS2 = JIS2Len;
                DataLenISO1 = ISO1Len;
                DataLenISO2 = ISO2Len;
                DataLenISO3 = ISO3Len;

                return nResult;
            }

            /// <summary>
            /// Function:Read magnetic card data that has been put through the device.
            /// </summary>
            /// <param name="DataJIS2">Readout result of JIS-2 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO1">Readout result of ISO1 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO2">Readout result of ISO2 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO3">Readout result of ISO3 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="StatusJIS2">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO1">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO2">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO3">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <returns>Function calls：
            /// -1            :Invalid data.
            /// 0x00~0x01 :Data successfully read.
            /// 0x04~0x2000 :Command error.
            /// 0x4000        :Invalid data.
            /// 0x100000      :Data on buffer,early written.
            /// </returns>
            public static Int32 MCRRead(out byte[] DataJIS2, out byte[] DataISO1, out byte[] DataISO2, out byte[] DataISO3, out Int32 StatusJIS2, out Int32 StatusISO1, out Int32 StatusISO2, out Int32 StatusISO3)
            {
                Int32 nResult = 0;
                // The driver writes into these arrays in place, so each must be at least the size
                // listed in DATA_SISE for its track. A smaller array would let the native code
                // write past its end. Each array is sized to exactly that value, e.g. 76 bytes for
                // ISO1.
                byte[] ArrDataJIS2 = new byte[(int)(Def.DATA_SISE.MCR_JIS2SIZE)];
                byte[] ArrDataISO1 = new byte[(int)(Def.DATA_SISE.MCR_ISO1SIZE)];
                byte[] ArrDataISO2 = new byte[(int)(Def.DATA_SISE.MCR_ISO2SIZE)];
                byte[] ArrDataISO3 = new byte[(int)(Def.DATA_SISE.MCR_ISO3SIZE)];

                // Each status starts at 0 so that a failed call leaves MCR_NO_DATA rather than an
                // undefined value.
                Int32 NewStatusJIS2 = 0;
                Int32 NewStatusISO1 = 0;
                Int32 NewStatusISO2 = 0;
                Int32 NewStatusISO3 = 0;
                try
                {
                    // Only MissingMethodException is caught here, unlike the other wrappers that
                    // catch every Exception. Any other failure from the driver call, such as the
                    // DLL not being found, propagates to the caller, and the out parameters are
                    // then never assigned.
                    nResult = dllApi.MCRRead(ArrDataJIS2, ArrDataISO1, ArrDataISO2, ArrDataISO3,
                        ref NewStatusJIS2, ref NewStatusISO1, ref NewStatusISO2, ref NewStatusISO3);
                }
                catch (MissingMethodException ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRRead()");
                }

                // The statuses are assigned after the try block so the out parameters are set even
                // when the caught exception was shown. In that case each status is 0, which
                // matches MCR_NO_DATA.
                StatusJIS2 = NewStatusJIS2;
                StatusISO1 = NewStatusISO1;
                StatusISO2 = NewStatusISO2;
                StatusISO3 = NewStatusISO3;

                // The caller always receives a fresh array of the fixed track size, so its Length
                // is never the count of valid bytes. Use MCRGetDataLength for the count. If the
                // driver call failed, the arrays hold only zeros.
                DataJIS2 = new byte[(int)(Def.DATA_SISE.MCR_JIS2SIZE)];
                ArrDataJIS2.CopyTo(DataJIS2, 0);

                DataISO1 = new byte[(int)(Def.DATA_SISE.MCR_ISO1SIZE)];
                ArrDataISO1.CopyTo(DataISO1, 0);

                DataISO2 = new byte[(int)(Def.DATA_SISE.MCR_ISO2SIZE)];
                ArrDataISO2.CopyTo(DataISO2, 0);

                DataISO3 = new byte[(int)(Def.DATA_SISE.MCR_ISO3SIZE)];
                ArrDataISO3.CopyTo(DataISO3, 0);

                return nResult;
            }

            /// <summary>
            /// Function:During Readout, performs readout without error checking, etc. to take in the magnetic card data inserted in the device as it is.
            /// </summary>
            /// <param name="DataJIS2">Readout result of JIS-2 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO1">Readout result of ISO1 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO2">Readout result of ISO2 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="DataISO3">Readout result of ISO3 track(put into Arr type). 
            ///                        Use as an array to obtain the readout result of each track. 
            ///                        The size of array is enlarged according to 
            ///                        the length of each result of readout.</param>
            /// <param name="StatusJIS2">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO1">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO2">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <param name="StatusISO3">The status at the time readout is completed.(put into Arr type)：
            /// 0x00               No data available.
            /// 0x01                  Data successfully read.
            /// 0x04               Buffer over flow.
            /// 0x08               Data too tort.
            /// 0x10               No magnetic field reversed was derived (No start SENTINEL)
            /// 0x20               Read errors gathered because TO response time was not able to be reduced under ten seconds, etc. are detected (when the sequence of the start SENTINEL is not suitable etc).
            /// 0x40               Interval between 1 bit (YU) of readout data is outside error range 
            /// 0x80               The clock count to convert readout data into 1 bit (YU) exceeds error level 
            /// 0x100             The delay was delayed for ten seconds and a timeout occurred
            /// 0x200             Card speed was too fast
            /// 0x400             Card speed was too slow
            /// 0x800             The parity of 5-degree/7-degree code is not regular
            /// 0x1000            STX code is not detected
            /// 0x2000            ETX code is not detected
            /// 0x4000            Packet LRC error
            /// 0x100000          Power is off. Please input one bit yourself
            /// -1                    Invalid model
            /// </param>
            /// <returns>Function calls：
            /// -1            :Invalid data.
            /// 0x00~0x01 :Data successfully read.
            /// 0x04~0x2000 :Command error.
            /// 0x4000        :Invalid data.
            /// 0x100000      :Data on buffer,early written.
            /// </returns>
            public static Int32 MCRReadRaw(out byte[] DataJIS2, out byte[] DataISO1, out byte[] DataISO2, out byte[] DataISO3, out Int32 StatusJIS2, out Int32 StatusISO1, out Int32 StatusISO2, out Int32 StatusISO3)
            {
                Int32 nResult = 0;
                // Raw reads use the single MCR_RAWSIZE length of 92 bytes for all four tracks, not
                // the per-track sizes used by MCRRead.
                byte[] ArrDataJIS2 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                byte[] ArrDataISO1 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                byte[] ArrDataISO2 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                byte[] ArrDataISO3 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                Int32 NewStatusJIS2 = 0;
                Int32 NewStatusISO1 = 0;
                Int32 NewStatusISO2 = 0;
                Int32 NewStatusISO3 = 0;
                try
                {
                    // Only MissingMethodException is caught here. Any other exception from the
                    // driver call propagates to the caller without assigning the out parameters.
                    nResult = dllApi.MCRReadRaw(ArrDataJIS2, ArrDataISO1, ArrDataISO2, ArrDataISO3,
                        ref NewStatusJIS2, ref NewStatusISO1, ref NewStatusISO2, ref NewStatusISO3);
                }
                catch (MissingMethodException ex)
                {
                    MessageBox.Show(ex.ToString(), "Info MCRReadRaw()");
                }

                StatusJIS2 = NewStatusJIS2;
                StatusISO1 = NewStatusISO1;
                StatusISO2 = NewStatusISO2;
                StatusISO3 = NewStatusISO3;

                // Every returned array is 92 bytes long whatever was read, and it stays all zeros
                // if the driver call failed.
                DataJIS2 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                ArrDataJIS2.CopyTo(DataJIS2, 0);

                DataISO1 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                ArrDataISO1.CopyTo(DataISO1, 0);

                DataISO2 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                ArrDataISO2.CopyTo(DataISO2, 0);

                DataISO3 = new byte[(int)(Def.DATA_SISE.MCR_RAWSIZE)];
                ArrDataISO3.CopyTo(DataISO3, 0);

                return nResult;
            }
        }
        #endregion

        #region From DLL Read Data

        /// <summary>
        /// API reference from DLL
        /// </summary>
        private class dllApi
        {
            // Declare DLL , All declare must public and be a static method
            // There is a static way method
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRClose();

            // There is a static and can incoming parameter method
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCROpen(IntPtr hWnd);

            /// <summary>
            /// All imports use the default calling convention and character set. Changing a
            /// parameter type here changes the native stack layout and must match the driver's
            /// export.
            /// </summary>
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRSelectTrack(Int32 dwTargetTrack);

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRSetEventNotification(bool bEnable);

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRGetEventNotification();

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRGetStatus();

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRSetAutoPowerOff(Int32 dwTime);

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRGetAutoPowerOff(ref Int32 dwTime);

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRResume();

            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRGetModelInfo();

            /// <summary>
            /// Each length is passed by reference as a single byte, so the driver writes one byte
            /// per track.
            /// </summary>
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRGetDataLength(ref byte DataLenJIS2, ref byte DataLenISO1, ref byte DataLenISO2, ref byte DataLenISO3);

            // There is a static method,and have 8 parameters to input data
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRRead(
                byte[] DataJIS2,
                byte[] DataISO1,
                byte[] DataISO2,
                byte[] DataISO3,
                ref Int32 StatusJIS2,
                ref Int32 StatusISO1,
                ref Int32 StatusISO2,
                ref Int32 StatusISO3);

            /// <summary>
            /// Same signature as MCRRead, but the caller must supply 92-byte arrays for every
            /// track.
            /// </summary>
            [DllImport("MCReadLib.dll")]
            public static extern Int32 MCRReadRaw(
                byte[] DataJIS2,
                byte[] DataISO1,
                byte[] DataISO2,
                byte[] DataISO3,
                ref Int32 StatusJIS2,
                ref Int32 StatusISO1,
                ref Int32 StatusISO2,
                ref Int32 StatusISO3);
        }
        #endregion
    }
}
