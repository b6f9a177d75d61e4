/*
 * Exposes the functions of the native PrinterLib.dll to managed code through P/Invoke. Def holds
 * the integer result codes, dllApi declares the extern imports, and Api holds the public static
 * methods that callers use. A call goes from Api to the matching dllApi import and into the native
 * library, and the native return value comes back to the caller unchanged. No managed state is
 * kept between calls; only PRNDecodeBarcode does extra work, turning a native character buffer
 * into a string.
 */
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Obbetia {
	/// <summary>
	/// Only serves as a container for the nested Def, Api and dllApi types; every member is static,
	/// so no instance is ever needed.
	/// </summary>
	public class PrinterLibNet {
		/// <summary>
		/// Integer result codes a caller can compare against the values the Api methods return.
		/// FUNCTION_UNSUPPORT is the only negative value, and no constant here has the value 18.
		/// </summary>
		public class Def
		{
			public const int FUNCTION_UNSUPPORT				= -6;

			/// <summary>
			/// This is 0, the same value each wrapper first gives nRtn. That start value never
			/// reaches the caller, because it is always replaced by either the native result or the
			/// catch branch.
			/// </summary>
			public const int PRN_NORMAL						= 0;
			public const int PRN_NOTOPEN						= 1;
			public const int PRN_DRIVER_NOTEXIST				= 2;
			public const int PRN_ALREADY_OPEN					= 3;
			public const int PRN_NOTFOUND						= 4;
			public const int PRN_NOTCHANGE					= 5;
			public const int PRN_FILE_NOTEXIST				= 6;
			public const int PRN_FILEFORMAT_ERROR				= 7;
			public const int PRN_FILEOPEN_ERROR				= 8;
			public const int PRN_PARAMETER_ERROR				= 9;
			public const int PRN_HARDWARE_ERROR				= 10;
			public const int PRN_PLATEN_OPEN					= 11;
			public const int PRN_PAPER_END					= 12;
			public const int PRN_VDETP_OCCURRED				= 13;
			public const int PRN_SUSPEND_OCCURRED				= 14;
			public const int PRN_HEADTEMP_ERROR				= 15;
			public const int PRN_AUTOLOADING					= 16;
			public const int PRN_FEEDKEY_ERROR				= 17;
			public const int PRN_DECODE_ERROR					= 19;
		}

		/// <summary>
		/// Public entry points. Each one forwards its arguments unchanged to the matching dllApi
		/// import and turns any managed exception into a message box and the code
		/// Def.PRN_DRIVER_NOTEXIST rather than letting it propagate.
		/// </summary>
		public class Api
		{
			// Function Prototype

			// PRNOpen
			public static int PRNOpen()
			{
				// When the native call throws (for example a missing PrinterLib.dll or a missing
				// entry point), every wrapper shows the message box and returns
				// Def.PRN_DRIVER_NOTEXIST, so the caller does not take it for success.
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNOpen();
				}
				catch (System.Exception e)
				{
					// MessageBox.Show is modal, so the calling thread waits here until the user
					// closes the box. The text is the whole exception, stack trace included.
					MessageBox.Show(e.ToString(), "Info PRNOpen()");
					// Every exception type maps to this one code, so the message box is the only
					// place the actual exception is shown. A native function that itself returns 2
					// looks the same to the caller.
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNClose
			public static int PRNClose()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNClose();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info PRNClose()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNInitializePrinter
			public static int PRNInitializePrinter()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNInitializePrinter();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info PRNInitializePrinter()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNPrintScreen
			public static int PRNPrintScreen()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNPrintScreen();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info PRNPrintScreen()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNPrintWindow
			public static int PRNPrintWindow(System.IntPtr hClientWindow)
			{
				int nRtn = 0;
				try
				{
					// The window handle is passed through as a pointer-sized value without any
					// check that it refers to a live window.
					nRtn = dllApi.PRNPrintWindow(hClientWindow);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info PRNPrintWindow()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNTextOut
			public static int PRNTextOut(int dwLength, string szTextData)
			{
				int nRtn = 0;
				try
				{
					// The wrapper does not compare dwLength with szTextData.Length; both go to the
					// native side as given. With no CharSet set on the import, the string is
					// marshalled as a null-terminated ANSI string.
					nRtn = dllApi.PRNTextOut(dwLength, szTextData);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNTextOut()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNImageOut
			public static int PRNImageOut(int dwWidth, int dwHeight, int dwFeedLength, byte[] pbyImageData)
			{
				int nRtn = 0;
				try
				{
					// The byte array is handed to native code as a pointer to its data. Nothing
					// here checks that its length matches dwWidth and dwHeight, so the caller must
					// size it.
					nRtn = dllApi.PRNImageOut(dwWidth, dwHeight, dwFeedLength, pbyImageData);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNImageOut()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNBarcodeOut
			public static int PRNBarcodeOut(int dwCode, int dwHeight, int dwCheckDigit, int dwFont, int dwLeftMargin, int dwDirection, int dwLength, string szBarcodeData)
			{
				int nRtn = 0;
				try
				{
					// All eight integers and the string are passed by position, so their order
					// must stay the same as in the dllApi declaration.
					nRtn = dllApi.PRNBarcodeOut(dwCode, dwHeight, dwCheckDigit, dwFont, dwLeftMargin, dwDirection, dwLength, szBarcodeData);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNBarcodeOut()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNBMPOut
			public static int PRNBMPOut(string szFilename)
			{
				int nRtn = 0;
				try
				{
					// Only the file name string is sent; this wrapper opens no file and does not
					// check that the path exists.
					nRtn = dllApi.PRNBMPOut(szFilename);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNBMPOut()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}


			// PRNCheckMarker
			public static int PRNCheckMarker()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNCheckMarker();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNCheckMarker()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNGetStatus
			public static int PRNGetStatus()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNGetStatus();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNGetStatus()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNGetLastError
			public static int PRNGetLastError()
			{
				int nRtn = 0;
				try
				{
					// If the call throws, the result is Def.PRN_DRIVER_NOTEXIST, which the caller
					// cannot tell apart from a stored native error of the same value.
					nRtn = dllApi.PRNGetLastError();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNGetLastError()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNSetPaperWidth
			public static int PRNSetPaperWidth(int dwWidth)
			{
				int nRtn = 0;
				try
				{
					// The width is passed through with no range check here.
					nRtn = dllApi.PRNSetPaperWidth(dwWidth);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNSetPaperWidth()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNGetPaperWidth
			public static int PRNGetPaperWidth(ref int dwWidth)
			{
				int nRtn = 0;
				try
				{
					// The caller's variable is passed by reference and is read back after the
					// call. If the call throws, this wrapper does not assign it.
					nRtn = dllApi.PRNGetPaperWidth(ref dwWidth);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNGetPaperWidth()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNSetPrinterProperty
			public static int PRNSetPrinterProperty(int dwPaperType, int dwDepth, int dwSpeed, int dwAutoloading, int dwAutolodingLength, int dwPreHeat, int dwPrintContinuation)
			{
				int nRtn = 0;
				try
				{
					// The seven values follow the same order as the out values of
					// PRNGetPrinterProperty.
					nRtn = dllApi.PRNSetPrinterProperty(dwPaperType, dwDepth, dwSpeed, dwAutoloading, dwAutolodingLength, dwPreHeat, dwPrintContinuation);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNSetPrinterProperty()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			// PRNGetPrinterProperty
			public static int PRNGetPrinterProperty(ref int pdwPaperType, ref int pdwDepth, ref int pdwSpeed, ref int pdwAutoloading, ref int pdwAutolodingLength, ref int pdwPreHeat, ref int pdwPrintContinuation)
			{
				int nRtn = 0;
				try
				{
					// Each ref argument is the caller's own variable, so the values the native
					// side writes go straight back to the caller.
					nRtn = dllApi.PRNGetPrinterProperty(ref pdwPaperType, ref pdwDepth, ref pdwSpeed, ref pdwAutoloading, ref pdwAutolodingLength, ref pdwPreHeat, ref pdwPrintContinuation);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNGetPrinterProperty()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}

			public static int PRNResetDecoder()
			{
				int nRtn = 0;
				try
				{
					nRtn = dllApi.PRNResetDecoder();
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info PRNResetDecoder()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}

				return nRtn;
			}


			/// <summary>
			/// Every path assigns szBarcodeData, as an out parameter requires, even when the native
			/// call throws.
			/// </summary>
			public static int PRNDecodeBarcode(out string szBarcodeData)
			{
				int nRtn = 0;
				int dwDataLen = 0;
				// The buffer holds 256 chars. If the native side reports a dwDataLen below 0 or
				// above 256, the string constructor throws ArgumentOutOfRangeException, which
				// happens outside the try and so reaches the caller.
				char[] buffer = new char[256];
				try
				{
					// dwDataLen starts at 0 and is passed by ref so the native side can write the
					// decoded length back.
					nRtn = dllApi.PRNDecodeBarcode(ref dwDataLen, buffer);
				}
				catch (System.Exception e)
				{
					MessageBox.Show(e.ToString(), "Info dllApi.PRNDecodeBarcode()");
					nRtn = Def.PRN_DRIVER_NOTEXIST;
				}
				// The text is the decoded dwDataLen chars of the buffer. If the native call throws,
				// dwDataLen stays 0 and the result is empty.
				szBarcodeData = new string(buffer, 0, dwDataLen);

				return nRtn;
			}




		}

		/// <summary>
		/// A nested class with no access modifier is private, so only code inside PrinterLibNet, in
		/// practice Api, can call these imports. The DLL is loaded on the first call into it, so a
		/// missing library shows up as an exception during that call, where the Api wrapper catches
		/// it.
		/// </summary>
		class dllApi
		{
			// DLL IMPORT

			// PRNOpen
			[DllImport("PrinterLib.dll")]
			public static extern int PRNOpen();


			// PRNClose
			[DllImport("PrinterLib.dll")]
			public static extern int PRNClose();


			// PRNInitializePrinter
			[DllImport("PrinterLib.dll")]
			public static extern int PRNInitializePrinter();


			// PRNPrintScreen
			[DllImport("PrinterLib.dll")]
			public static extern int PRNPrintScreen();


			// PRNPrintWindow
			[DllImport("PrinterLib.dll")]
			public static extern int PRNPrintWindow(System.IntPtr hClientWindow);


			// PRNTextOut
			[DllImport("PrinterLib.dll")]
			public static extern int PRNTextOut(int dwLength, string szTextData);


			// PRNImageOut
			[DllImport("PrinterLib.dll")]
			public static extern int PRNImageOut(int dwWidth, int dwHeight, int dwFeedLength, byte[] pbyImageData );


			// PRNBarcodeOut
			[DllImport("PrinterLib.dll")]
			public static extern  int PRNBarcodeOut(int dwCode, int dwHeight, int dwCheckDigit, int dwFont, int dwLeftMargin, int dwDirection, int dwLength, string szBarcodeData);


			// PRNBMPOut
			[DllImport("PrinterLib.dll")]
			public static extern int PRNBMPOut(string szFilename);




			// PRNCheckMarker
			[DllImport("PrinterLib.dll")]
			public static extern int PRNCheckMarker();


			// PRNGetStatus
			[DllImport("PrinterLib.dll")]
			public static extern int PRNGetStatus();


			// PRNGetLastError
			[DllImport("PrinterLib.dll")]
			public static extern int PRNGetLastError();


			// PRNSetPaperWidth
			[DllImport("PrinterLib.dll")]
			public static extern int PRNSetPaperWidth(int dwWidth);


			// PRNGetPaperWidth
			[DllImport("PrinterLib.dll")]
			public static extern int PRNGetPaperWidth(ref int pdwWidth);


			// PRNSetPrinterProperty
			[DllImport("PrinterLib.dll")]
			public static extern int PRNSetPrinterProperty(int dwPaperType, int dwDepth, int dwSpeed, int dwAutoloading, int dwAutolodingLength, int dwPreHeat, int dwPrintContinuation);

			// PRNGetPrinterProperty
			[DllImport("PrinterLib.dll")]
			public static extern int PRNGetPrinterProperty(ref int pdwPaperType, ref int pdwDepth, ref int pdwSpeed, ref int pdwAutoloading, ref int pdwAutolodingLength, ref int pdwPreHeat, ref int pdwPrintContinuation);


			/// <summary>
			/// With no CharSet or CallingConvention given, each import uses the DllImport defaults:
			/// ANSI strings and the platform's default calling convention.
			/// </summary>
			[DllImport("PrinterLib.dll")]
			public static extern int PRNResetDecoder();


			/// <summary>
			/// The char[] is marshalled as a native buffer the driver fills in, and [Out] copies
			/// what it wrote back into the array. Changing it to string would stop the written
			/// data from coming back.
			/// </summary>
			[DllImport("PrinterLib.dll")]
			public static extern int PRNDecodeBarcode(ref int dwDataLen, [Out] char[] szBarcodeData);

		}
	}
}
