/*
 * Holds process-wide settings for reporting unhandled exceptions: whether to show a dialog,
 * whether to take a screenshot (file name, image format, JPEG quality) and whether to send an
 * email through SMTP (addresses, server, port, SSL, login, subject, attachment deletion). Each
 * setting lives in a static field behind a public get/set property, so a change made anywhere
 * applies to every later report in the process. The entry points and helpers return at once, or
 * return empty, null, false or default values, so this class produces no report. A companion class
 * declares the gdi32 and user32 device-context calls for copying screen pixels.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.Linq;
using System.Net.Mail;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Serilog;

namespace Torlavo.Fonction_Communes
{
    public class ClassException
    {
        /// <summary>
        /// Public, static and mutable, so the whole process shares one value; it starts as an empty
        /// string rather than null.
        /// </summary>
        public static string LastError = "";
        /// <summary>
        /// Starting choices: the error dialog is on, screenshots are off, and telling the user
        /// about a screenshot is on; EnableUi, EnableScreenShot and EnableScreenShotInfoToUser read
        /// and write these three fields directly.
        /// </summary>
        private static bool _ui = true;
        private static bool _scr = false;
        private static bool _scrToUser = true;
        /// <summary>
        /// Built once, when the type is first initialised, from DateTime.Now read separately for
        /// each part: year, month and day, a space, then hour, minute and second, then month and
        /// day again, all joined by LibConstants.CaractereInterditConcatenationNomFichier. Every
        /// report in one run gets the same name unless ScreenshotName is set.
        /// </summary>
        private static string _scrN = "ExceptionImage" + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Year(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Month(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Day(DateTime.Now) + " " + DateAndTime.Hour(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Minute(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Second(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Month(DateTime.Now) + LibConstants.CaractereInterditConcatenationNomFichier + DateAndTime.Day(DateTime.Now);
        private static bool _scrOk = false;
        private static ImageFormat _scrFormat = ImageFormat.Jpeg;
        private static string _Contact_information = "";
        private static string _scrFullPath;
        /// <summary>
        /// Kept as a long because the System.Drawing JPEG quality encoder parameter takes a long;
        /// 100 is the top of its 0 to 100 scale.
        /// </summary>
        private static long _scrQal = 100L;
        /// <summary>
        /// Email sending starts off, with SSL on and the attachment kept after sending.
        /// </summary>
        private static bool _em = false;
        private static bool _emSsl = true;
        private static bool _emDel = false;
        private static string _emTo = "";
        private static string _emFrom = "error@software-vendor.example";
        private static string _emHost = "smtp.gmail.com";
        /// <summary>
        /// Port 587 with EnableSsl true matches how System.Net.Mail.SmtpClient works: it connects
        /// in plain text and then upgrades with STARTTLS, rather than opening an implicit TLS
        /// connection.
        /// </summary>
        private static int _emPort = 587;
        private static string _emUsr = "dev.account@mail.example";
        /// <summary>
        /// The sender, server and login defaults are fixed in the type; assigning the EmailSmtp
        /// properties replaces them for every later report in the process.
        /// </summary>
        private static string _emPwd = "<SMTP_PASSWORD>";
        private static string _emSub = "Message d'une erreur du logiciel";

        /// <summary>
        /// Static, so only one exception's text and type name can be held at a time; a second
        /// report would overwrite the first.
        /// </summary>
        private static string _strException;
        private static string _strExceptionType;

        private static Assembly _objParentAssembly = null;

        public static int Langue_Logiciel = 0;

        /// <summary>
        /// Starts empty; Verifier_exception_deja_faite returns false whatever this list holds, so
        /// no exception is treated as already reported.
        /// </summary>
        private static List<string> liste_des_exception = new List<string>();

        /// <summary>
        /// Every property below passes straight through to its static field with no checks: null
        /// strings, a negative port or a quality above 100 are stored as given.
        /// </summary>
        public static bool EnableUi
        {
            get { return _ui; }
            set { _ui = value; }
        }

        public static bool EnableScreenShot
        {
            get { return _scr; }
            set { _scr = value; }
        }

        public static bool EnableScreenShotInfoToUser
        {
            get { return _scrToUser; }
            set { _scrToUser = value; }
        }

        public static string ScreenshotName
        {
            get { return _scrN; }
            set { _scrN = value; }
        }

        public static ImageFormat ScreenshotImageFormat
        {
            get { return _scrFormat; }
            set { _scrFormat = value; }
        }

        public static long ScreenshotImageJpegQuality
        {
            get { return _scrQal; }
            set { _scrQal = value; }
        }

        public static string Contact_information
        {
            get { return _Contact_information; }
            set { _Contact_information = value; }
        }

        public static bool EnableSendEmail
        {
            get { return _em; }
            set { _em = value; }
        }

        public static bool EmailDeleteAttachment
        {
            get { return _emDel; }
            set { _emDel = value; }
        }

        public static string EmailTo
        {
            get { return _emTo; }
            set { _emTo = value; }
        }

        public static string EmailFrom
        {
            get { return _emFrom; }
            set { _emFrom = value; }
        }

        public static string EmailSubject
        {
            get { return _emSub; }
            set { _emSub = value; }
        }

        public static bool EmailSmtpEnableSsl
        {
            get { return _emSsl; }
            set { _emSsl = value; }
        }

        public static string EmailSmtpHost
        {
            get { return _emHost; }
            set { _emHost = value; }
        }

        public static int EmailSmtpPort
        {
            get { return _emPort; }
            set { _emPort = value; }
        }

        public static string EmailSmtpUsr
        {
            get { return _emUsr; }
            set { _emUsr = value; }
        }

        public static string EmailSmtpPwd
        {
            get { return _emPwd; }
            set { _emPwd = value; }
        }

        /// <summary>
        /// The body is empty, so calling it registers no handlers with the application's exception
        /// events.
        /// </summary>
        public static void AddHandler()
        {
        }

        /// <summary>
        /// Returns at once and ignores ex, so a null or non-exception argument behaves the same as
        /// a real exception.
        /// </summary>
        public static void Handle(object ex)
        {
            return;
        }

        private static void HandleInternal(object ex)
        {
            return;
        }

        private static void GenericExceptionHandler(System.Exception objException)
        {
            return;
        }

        /// <summary>
        /// This check and the two below return false for any input, so no text is flagged as a
        /// repeat or as a known Windows error.
        /// </summary>
        private static bool Verifier_exception_deja_faite(string __strException)
        {
            return false;
        }

        private static bool Verifier_exception_BugWindowsMemory(string __strException)
        {
            return false;
        }

        private static bool Verifier_exception_BugWindows(string __strException)
        {
            return false;
        }

        /// <summary>
        /// Both output steps return without capturing or sending anything, whatever the Enable
        /// flags say.
        /// </summary>
        private static void ExceptionToScreenshot()
        {
            return;
        }

        private static void ExceptionToEmail()
        {
            return;
        }

        private static string Selectionner_fichier_nom_avec_extension(string s)
        {
            return "";
        }

        private static void ExceptionToUi()
        {
            return;
        }

        /// <summary>
        /// Takes the four text sections of a message (what happened, how the user is affected, what
        /// the user can do, more details), standard MessageBox buttons and icon, and one
        /// UserErrorDefaultButton, but returns without showing a dialog.
        /// </summary>
        private static void ShowDialogInternal(string strWhatHappened, string strHowUserAffected, string strWhatUserCanDo, string strMoreDetails, MessageBoxButtons buttons, MessageBoxIcon icon, UserErrorDefaultButton defaultButton)
        {
            return;
        }

        private static void ShowDialogInternal_tr(FormException objForm, Form Form)
        {
            return;
        }

        private static string FormatExceptionForUser()
        {
            return "";
        }

        private static void TakeScreenshotPrivate(string strFilename)
        {
            return;
        }

        private static ImageCodecInfo GetEncoderInfo(ImageFormat format)
        {
            return null;
        }

        /// <summary>
        /// Each of these information helpers returns null whatever is passed.
        /// </summary>
        private static string GetApplicationPath()
        {
            return null;
        }

        private static string ExceptionToStringSimple(System.Exception objException)
        {
            return null;
        }

        private static string ExceptionToString(System.Exception objException)
        {
            return null;
        }

        private static string SysInfoToString(bool blnIncludeStackTrace = false)
        {
            return null;
        }

        private static string GetCurrentIp()
        {
            return null;
        }

        private static string UserIdentity()
        {
            return null;
        }

        private static Assembly ParentAssembly()
        {
            return null;
        }

        /// <summary>
        /// These three date helpers return default(DateTime), the smallest DateTime value, for any
        /// assembly.
        /// </summary>
        private static DateTime AssemblyFileTime(Assembly objAssembly)
        {
            return default;
        }

        private static DateTime AssemblyBuildDate(Assembly objAssembly)
        {
            return default;
        }

        private static DateTime AssemblyBuildDateInternal(Assembly objAssembly, bool blnForceFileDate = false)
        {
            return default;
        }

        /// <summary>
        /// Every EnhancedStackTrace overload returns null, including the one that takes a class
        /// name to skip.
        /// </summary>
        private static string EnhancedStackTrace(System.Diagnostics.StackTrace objStackTrace)
        {
            return null;
        }

        private static string EnhancedStackTrace(System.Diagnostics.StackTrace objStackTrace, string strSkipClassName)
        {
            return null;
        }

        private static string EnhancedStackTraceInternal(System.Diagnostics.StackTrace objStackTrace, string strSkipClassName = "")
        {
            return null;
        }

        private static string EnhancedStackTrace(System.Exception objException)
        {
            return null;
        }

        private static string EnhancedStackTrace()
        {
            return null;
        }

        /// <summary>
        /// Default plus one value per button position, covering the most buttons, three, that a
        /// MessageBoxButtons choice can show.
        /// </summary>
        private enum UserErrorDefaultButton
        {
            Default,
            Button1,
            Button2,
            Button3,
        }
    }

    /// <summary>
    /// Holds only P/Invoke declarations; SetLastError = true lets Marshal.GetLastWin32Error read
    /// the Win32 error code right after a failed call.
    /// </summary>
    internal sealed class UnsafeNativeMethods
    {
        /// <summary>
        /// We first combine the DC of the destination and the DC of the source
        /// using gdi32.dll       (Win32 DLL)
        /// </summary>
        /// <param name="hDestDc">DC destination</param>
        /// <param name="x">x-coord of destination upper-left corner</param>
        /// <param name="y">y-coord of destination upper-left corner</param>
        /// <param name="nWidth">width</param>
        /// <param name="nHeight">height</param>
        /// <param name="hSrcDc">DC source</param>
        /// <param name="xSrc">x-coordinate of source upper-left corner</param>
        /// <param name="ySrc">y-coordinate of source upper-left corner</param>
        /// <param name="dwRop">Raster operation code</param>
        [DllImport("gdi32", EntryPoint = "BitBlt", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
        internal static extern int BitBlt(nint hDestDc, int x, int y, int nWidth, int nHeight, nint hSrcDc, int xSrc, int ySrc, int dwRop);

        /// <summary>
        /// Obtain the DC from the windows you want to take the snapshot of
        /// by accessing user32.dll (another Win32 DLL)
        /// </summary>
        /// <param name="hwnd">handler of the window</param>
        [DllImport("user32", EntryPoint = "GetDC", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
        internal static extern int GetDc(nint hwnd);

        /// <summary>
        /// Release the DC taken in the method before using user32.dll again
        /// </summary>
        /// <param name="hwnd">handle of the window</param>
        /// <param name="hdc">handle of the DC</param>
        [DllImport("user32", EntryPoint = "ReleaseDC", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
        internal static extern int ReleaseDc(nint hwnd, nint hdc);
    }
}
