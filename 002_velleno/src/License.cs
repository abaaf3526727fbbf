using System;
using System.Data.SqlClient;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Utility;
using velleno.Model;

namespace velleno
{
    public static class License
    {  
        /// <summary>
        /// Free edition allows 200 records and 5 users.
        /// </summary>
        public const int RecordLimitOnFree = 200;
        public const int UsersLimitOnFree = 5;
        /// <summary>
        /// Personal edition allows 100000 records and 10 users, 500 times the free record limit.
        /// </summary>
        public const int RecordLimitOnPersonal = 100000;
        public const int UsersLimitOnPersonal = 10;
        /// <summary>
        /// The disguise-cracked edition has a record limit of 2000 and a day limit of 90, and no
        /// user limit of its own here.
        /// </summary>
        public const int RecordLimitOnDisguiseCracked = 2000;
        public const int DaysLimitOnDisguiseCracked = 90;

        /// <summary>
        /// The handle from GetCurrentThread is a pseudo-handle for the calling thread; it does not
        /// need to be closed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetCurrentThread", CallingConvention = System.Runtime.InteropServices.CallingConvention.StdCall)]
        static extern IntPtr GetCurrentThread();   //GetCurrentThread系统api
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetThreadAffinityMask")]
        static extern IntPtr SetThreadAffinityMask(IntPtr hThread, IntPtr dwThreadAffinityMask);   //SetThreadAffinityMask系统api
        /// <summary>
        /// CharSet.Ansi marshals the path as a narrow string, so this binds to the ANSI form of
        /// LoadLibrary.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "LoadLibrary", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        static extern IntPtr LoadLibrary(String lpLibFileName);  //LoadLibrary系统api，用于导入DLL 
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetProcAddress")]
        static extern IntPtr GetProcAddress(IntPtr hModule, String lpFunctionName);    //lpFunctionName应和dll里的方法名一样
        /// <summary>
        /// SetLastError lets a false return be followed by Marshal.GetLastWin32Error to get the
        /// Win32 error code.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32", EntryPoint = "FreeLibrary", SetLastError = true)]
        static extern bool FreeLibrary(IntPtr hLibModule);   //free掉dll

        /// <summary>
        /// NoInlining keeps each licence method as its own call frame, so the JIT never folds its
        /// body into the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static Delegate GetFunctionDelegate(IntPtr module, String functionName, Type delegateType)
        {
            return null;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static String GetLocalCode()
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofTimeLimit()
        {
            return true;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofUsersLimit()
        {
            return true;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static int getUserLimit()
        {
            return 0;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofRecordLimit()
        {
            return true;
        }
        /// <summary>
        /// This overload takes the record limit from the caller instead of from the constants
        /// above.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofRecordLimit(int limit)
        {
            return true;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofFlowLimit()
        {
            return true;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static string BuildCode(string code, LicenseType licenseType, int? limit)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string nlPrdoe()
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static LicenseType rtTn03(string regCode)
        {
            return (LicenseType)(object)null;
        }
    }
}
