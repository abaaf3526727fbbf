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
            // kernel32 exists only on Windows; elsewhere no native function is loaded.
            if (!IsWindows || module == IntPtr.Zero) return null;
            IntPtr address = GetProcAddress(module, functionName);
            return address == IntPtr.Zero ? null : System.Runtime.InteropServices.Marshal.GetDelegateForFunctionPointer(address, delegateType);
        }

        static bool IsWindows { get { return Environment.OSVersion.Platform == PlatformID.Win32NT; } }

        /// <summary>
        /// The edition whose limits apply: an unregistered system runs as the free edition, and a
        /// pirated copy under the disguise-cracked limits.
        /// </summary>
        static RightType Edition { get { return Sys.LicenseType; } }

        static bool IsFree { get { return Edition == RightType.Base; } }

        static bool IsTimeLimited { get { return Edition == RightType.Middle || Edition == RightType.盗版; } }

        /// <summary>
        /// 授权到期时间，不限时为 DateTime.MaxValue
        /// </summary>
        internal static DateTime getRightTime()
        {
            return IsTimeLimited ? Sys.RegTime.AddDays(DaysLimitOnDisguiseCracked) : DateTime.MaxValue;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static String GetLocalCode()
        {
            // The machine code is read from what this machine offers: its name, the addresses of
            // its network adapters and, on Linux, its machine id. No Windows API is called.
            var sb = new System.Text.StringBuilder(Environment.MachineName);
            try
            {
                foreach (var nic in System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces())
                {
                    if (nic.NetworkInterfaceType == System.Net.NetworkInformation.NetworkInterfaceType.Loopback) continue;
                    string mac = nic.GetPhysicalAddress().ToString();
                    if (mac.Length > 0 && mac.Trim('0').Length > 0) sb.Append('|').Append(mac);
                }
            }
            catch { }
            foreach (string path in new[] { "/etc/machine-id", "/var/lib/dbus/machine-id" })
            {
                try
                {
                    if (System.IO.File.Exists(path)) { sb.Append('|').Append(System.IO.File.ReadAllText(path).Trim()); break; }
                }
                catch { }
            }
            return sb.ToString();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofTimeLimit()
        {
            // A time-limited licence is out of time before its registration time (a clock set
            // back) and after its days have passed.
            if (!IsTimeLimited) return false;
            DateTime now = DateTime.Now;
            return now <= Sys.RegTime || now > getRightTime();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofUsersLimit()
        {
            return Users.getUserCount() >= getUserLimit();
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static int getUserLimit()
        {
            if (IsFree) return UsersLimitOnFree;
            if (Edition == RightType.Normal) return UsersLimitOnPersonal;
            return int.MaxValue;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofRecordLimit()
        {
            if (IsFree) return OutofRecordLimit(RecordLimitOnFree);
            if (Edition == RightType.Normal) return OutofRecordLimit(RecordLimitOnPersonal);
            if (IsTimeLimited) return OutofRecordLimit(RecordLimitOnDisguiseCracked);
            return false;
        }
        /// <summary>
        /// This overload takes the record limit from the caller instead of from the constants
        /// above.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofRecordLimit(int limit)
        {
            // Reached at the limit: the record that would go over it is refused.
            return Comm.getRecordCount() >= limit;
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool OutofFlowLimit()
        {
            return OutofTimeLimit() || OutofRecordLimit();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static string BuildCode(string code, LicenseType licenseType, int? limit)
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string nlPrdoe()
        {
            // The machine code shown to the user: an MD5 digest of the local code in groups of four.
            string hash = Util.MD5(GetLocalCode()).ToUpperInvariant();
            var sb = new System.Text.StringBuilder();
            for (int i = 0; i < 16; i += 4)
            {
                if (sb.Length > 0) sb.Append('-');
                sb.Append(hash, i, 4);
            }
            return sb.ToString();
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static LicenseType rtTn03(string regCode)
        {
            // A registration code is checked against its issuer's key, which this system does not
            // hold: no code can be verified here, so every code is refused.
            return LicenseType.未注册;
        }
    }
}
