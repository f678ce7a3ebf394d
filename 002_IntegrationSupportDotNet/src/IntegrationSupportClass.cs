/*
 * Loads IntegrationSupport.dll at run time and exposes its exports as ordinary instance methods.
 * The constructor loads the module, then looks up each export by name and binds it to a private
 * delegate field. Each public method just forwards its arguments to its delegate and returns the
 * result, if any. A failure to load the module or to find an export throws an exception built from
 * the last Win32 error. Dispose or the finalizer frees the module. After Dispose the delegate
 * fields are null, so any later call throws NullReferenceException.
 */
using System;
using System.Runtime.InteropServices;

namespace IntegrationSupportDotNet
{
    public class IntegrationSupportClass : IDisposable
    {
        /// <summary>
        /// Module handle returned by LoadLibrary. It is reset to IntPtr.Zero once freed, which lets
        /// Dispose tell whether there is anything left to release.
        /// </summary>
        private IntPtr _libraryHandle;
        /// <summary>
        /// These signatures must match the native exports exactly, because
        /// GetDelegateForFunctionPointer checks nothing. With no UnmanagedFunctionPointer
        /// attribute, the platform default calling convention and string marshalling apply.
        /// </summary>
        private delegate int InitWelrodexExDelegate(string AppName, string AppCode, string AppVersiong, string AppPass, int AppUrl, int AppHwnd, int iThreadId, int AppControl, int AppMode);
        private delegate void NotifyAppCloseDelegate();
        private delegate void GetRequestIdentifierValueDelegate(byte[] AppCode, byte[] Identifier, byte[] SessionId, byte[] Server, int size);
        private delegate int GetProcessIdFromThreadDelegate(int ThreadId);
        private delegate void AesEncryptStringDelegate(string message, string Password, byte[] bReturn);
        private delegate void AesDecryptStringDelegate(string message, string Password, byte[] bReturn);
        private delegate IntPtr getDashboardWindowHandleDelegate();
        private delegate int getDashboardVerificationMessageDelegate();
        private delegate void AesBase64EncryptStringDelegate(string message, string Password, byte[] bReturn);
        private delegate void AesBase64DecryptStringDelegate(string message, string Password, byte[] bReturn);
        private delegate void ResetInactivityDelegate();
        private delegate void EnableInactivityTimeoutDelegate(bool bEnable);
        private delegate bool WhoAmIDelegate(byte[] Account, byte[] UserName, int buffersize);
        private delegate void setInactivityDelegate(int secs);
        private delegate void ForceWindowToForGroundDelegate(int secs);

        /// <summary>
        /// Each field is bound once in the constructor and cleared in Dispose(true). Each public
        /// wrapper invokes exactly one of them.
        /// </summary>
        private InitWelrodexExDelegate _InitWelrodexEx;
        private NotifyAppCloseDelegate _NotifyAppClose;
        private GetRequestIdentifierValueDelegate _GetRequestIdentifierValue;
        private GetProcessIdFromThreadDelegate _GetProcessIdFromThread;
        private AesEncryptStringDelegate _AesEncryptString;
        private AesDecryptStringDelegate _AesDecryptString;
        private getDashboardWindowHandleDelegate _getDashboardWindowHandle;
        private getDashboardVerificationMessageDelegate _getDashboardVerificationMessage;
        private AesBase64EncryptStringDelegate _AesBase64EncryptString;
        private AesBase64DecryptStringDelegate _AesBase64DecryptString;
        private ResetInactivityDelegate _ResetInactivity;
        private EnableInactivityTimeoutDelegate _EnableInactivityTimeout;
        private WhoAmIDelegate _WhoAmI;
        private setInactivityDelegate _setInactivity;
        private ForceWindowToForGroundDelegate _ForceWindowToForGround;

        public IntegrationSupportClass()
        {
            // Only the bare file name is passed, so Windows resolves the file through the standard
            // DLL search order. SetLastError on the import keeps the failure code available for
            // the check below.
            _libraryHandle = UnsafeMethods.LoadLibrary("IntegrationSupport.dll");
            if (_libraryHandle == IntPtr.Zero)
            {
                // Converts the captured Win32 error into an HRESULT and throws the exception that
                // matches it.
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error());
            }

            // Exports are resolved one at a time, and the first missing name throws. The module
            // then stays loaded until the finalizer runs Dispose(false).
            _InitWelrodexEx = LoadExternalFunction<InitWelrodexExDelegate>("InitWelrodexEx");
            _NotifyAppClose = LoadExternalFunction<NotifyAppCloseDelegate>("NotifyAppClose");
            _GetRequestIdentifierValue = LoadExternalFunction<GetRequestIdentifierValueDelegate>("GetRequestIdentifierValue");
            _GetProcessIdFromThread = LoadExternalFunction<GetProcessIdFromThreadDelegate>("GetProcessIdFromThread");
            // These four are found under their exact exported names, including the leading
            // underscore and the trailing suffix, not under the names of the wrapper methods.
            _AesBase64EncryptString = LoadExternalFunction<AesBase64EncryptStringDelegate>("_AesBase64EncryptString_VB_stdcall@12");
            _AesBase64DecryptString = LoadExternalFunction<AesBase64DecryptStringDelegate>("_AesBase64DecryptString_VB_stdcall@12");
            _AesEncryptString = LoadExternalFunction<AesEncryptStringDelegate>("_AesEncryptString_VB_stdcall@12");
            _AesDecryptString = LoadExternalFunction<AesDecryptStringDelegate>("_AesDecryptString_VB_stdcall@12");
            _getDashboardWindowHandle = LoadExternalFunction<getDashboardWindowHandleDelegate>("getDashboardWindowHandle");
            _getDashboardVerificationMessage = LoadExternalFunction<getDashboardVerificationMessageDelegate>("getDashboardVerificationMessage");
            _ResetInactivity = LoadExternalFunction<ResetInactivityDelegate>("ResetInactivity");
            _EnableInactivityTimeout = LoadExternalFunction<EnableInactivityTimeoutDelegate>("EnableInactivityTimeout");
            _WhoAmI = LoadExternalFunction<WhoAmIDelegate>("WhoAmI");
            _setInactivity = LoadExternalFunction<setInactivityDelegate>("setInactivity");
            _ForceWindowToForGround = LoadExternalFunction<ForceWindowToForGroundDelegate>("ForceWindowToForGround");
        }

        public int InitWelrodexEx(string AppName, string AppCode, string AppVersiong, string AppPass, int AppUrl, int AppHwnd, int iThreadId, int AppControl, int AppMode)
        {
            return _InitWelrodexEx(AppName, AppCode, AppVersiong, AppPass, AppUrl, AppHwnd, iThreadId, AppControl, AppMode);
        }

        public void NotifyAppClose()
        {
            _NotifyAppClose();
        }

        public void GetRequestIdentifierValue(byte[] AppCode, byte[] Identifier, byte[] SessionId, byte[] Server, int size)
        {
            _GetRequestIdentifierValue(AppCode, Identifier, SessionId, Server, size);
        }

        /// <summary>
        /// The argument is narrowed with an explicit cast, which is unchecked by default. A thread
        /// id of 2147483648 therefore reaches the native call as -2147483648. The int result is
        /// widened to long on return.
        /// </summary>
        public long GetProcessIdFromThread(long ThreadId)
        {
            return _GetProcessIdFromThread((int)ThreadId);
        }

        /// <summary>
        /// Byte arrays are passed straight through, so the caller must allocate them at whatever
        /// size the native side writes.
        /// </summary>
        public void AesEncryptString(string message, string Password, byte[] bReturn)
        {
            _AesEncryptString(message, Password, bReturn);
        }

        public void AesDecryptString(string message, string Password, byte[] bReturn)
        {
            _AesDecryptString(message, Password, bReturn);
        }

        /// <summary>
        /// The explicit IntPtr-to-long conversion sign-extends in a 32-bit process, so a handle
        /// with its high bit set comes back negative.
        /// </summary>
        public long getDashboardWindowHandle()
        {
            return (long)_getDashboardWindowHandle();
        }

        public int getDashboardVerificationMessage()
        {
            return _getDashboardVerificationMessage();
        }

        public void AesBase64EncryptString(string message, string Password, byte[] bReturn)
        {
            _AesBase64EncryptString(message, Password, bReturn);
        }

        public void AesBase64DecryptString(string message, string Password, byte[] bReturn)
        {
            _AesBase64DecryptString(message, Password, bReturn);
        }

        public void ResetInactivity()
        {
            _ResetInactivity();
        }

        public void EnableInactivityTimeout(bool bEnable)
        {
            _EnableInactivityTimeout(bEnable);
        }

        /// <summary>
        /// The bool return uses the default delegate marshalling, a 4-byte Win32 BOOL, where any
        /// nonzero value becomes true.
        /// </summary>
        public bool WhoAmI(byte[] Account, byte[] UserName, int buffersize)
        {
            return _WhoAmI(Account, UserName, buffersize);
        }

        public void setInactivity(int secs)
        {
            _setInactivity(secs);
        }

        public void ForceWindowToForGround(int secs)
        {
            _ForceWindowToForGround(secs);
        }

        /// <summary>
        /// Runs the full cleanup and then suppresses finalization, since nothing native remains to
        /// free.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Reached only when Dispose was never called. It frees the module but leaves the delegate
        /// fields alone.
        /// </summary>
        ~IntegrationSupportClass()
        {
            Dispose(false);
        }

        /// <summary>
        /// Looks the name up in the module already loaded into _libraryHandle, so it must run after
        /// LoadLibrary succeeds. The type argument T supplies the signature used for every later
        /// call.
        /// </summary>
        private T LoadExternalFunction<T>(string functionName)
        {
            IntPtr functionAdr = UnsafeMethods.GetProcAddress(_libraryHandle, functionName);
            if (functionAdr == IntPtr.Zero)
            {
                Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error());
            }
            return Marshal.GetDelegateForFunctionPointer<T>(functionAdr);
        }

        private void Dispose(bool disposing)
        {
            // Delegates are cleared only on an explicit Dispose. Later calls through this instance
            // then throw instead of jumping into a module that is no longer loaded.
            if (disposing)
            {
                _InitWelrodexEx = null;
                _NotifyAppClose = null;
                _GetRequestIdentifierValue = null;
                _GetProcessIdFromThread = null;
                _AesEncryptString = null;
                _AesDecryptString = null;
                _getDashboardWindowHandle = null;
                _getDashboardVerificationMessage = null;
                _AesBase64EncryptString = null;
                _AesBase64DecryptString = null;
                _ResetInactivity = null;
                _EnableInactivityTimeout = null;
                _WhoAmI = null;
                _setInactivity = null;
                _ForceWindowToForGround = null;
            }
            // This zero check makes a second Dispose, or the finalizer after a failed
            // construction, a no-op.
            if (_libraryHandle != IntPtr.Zero)
            {
                // If FreeLibrary fails, the exception is thrown before the handle is zeroed, so
                // the handle is kept and a later Dispose attempts the release again.
                if (!UnsafeMethods.FreeLibrary(_libraryHandle))
                {
                    Marshal.ThrowExceptionForHR(Marshal.GetHRForLastWin32Error());
                }
                _libraryHandle = IntPtr.Zero;
            }
        }
    }
}
