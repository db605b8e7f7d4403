/*
 * Installs a driver package that sits in folders beside the executable. It first launches an
 * installer executable chosen by OS bitness and version, then launches either pnputil or rundll32
 * with setupapi to install an INF file. Bitness comes from the pointer size or from
 * IsWow64Process, which is looked up at runtime. Every error is swallowed, and no launched process
 * is awaited.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;
using System.Reflection;
using System.Diagnostics;

namespace DPInstxxSelector
{
    class Program
    {
        /// <summary>
        /// LoadLibrary and GetProcAddress resolve IsWow64Process at runtime, so a missing export
        /// leads to a 32-bit verdict rather than a load failure.
        /// </summary>
        [DllImport("kernel32", SetLastError = true, CharSet = CharSet.Ansi)]
        public static extern IntPtr LoadLibrary([MarshalAs(UnmanagedType.LPStr)]string libraryName);

        [DllImport("kernel32", SetLastError = true, CharSet = CharSet.Ansi)]
        public static extern IntPtr GetProcAddress(IntPtr hwnd,
        [MarshalAs(UnmanagedType.LPStr)]string procedureName);

        /// <summary>
        /// Process.Start never waits, so the second install can begin while the first installer is
        /// still running; any exception ends that step silently.
        /// </summary>
        static void Main(string[] args)
        {
            // All paths are built from the executable's own folder, so the installer subfolders
            // must be deployed next to it.
            string workPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            string pathVIXP = @"XP_Vista";
            string pathWin7 = @"Win7_8_81";
            
            string pnputilPara1 = @" /q /lm";
            string pnputilPara2 = @" /s /se";
            
            // Version 6.1 takes the newer branch and 6.0 takes the older one, while 10.0 qualifies
            // through Major > 6.
            decimal osMajorVersion = Environment.OSVersion.Version.Major;
            decimal osMinorVersion = Environment.OSVersion.Version.Minor;
            
                        
            try
            {
                if (IsOS64Bit())
                {
                    try
                    {
                        if (osMajorVersion > 6 || (osMajorVersion == 6 && osMinorVersion >= 1))
                        {
                            Process.Start(workPath + "\\" + pathWin7 + "\\" + "dpinst-amd64.exe", pnputilPara2);
                        }
                        else
                        {
                            Process.Start(workPath + "\\" + pathVIXP + "\\" + "dpinstx64.exe", pnputilPara1);
                        }
                    }
                    catch
                    { }
                }
                else
                {
                    
                    try
                    {
                        if (osMajorVersion > 6 || (osMajorVersion == 6 && osMinorVersion >= 1))
                        {
                            Process.Start(workPath + "\\" + pathWin7 + "\\" + "dpinst-x86.exe", pnputilPara2);
                        }
                        else
                        {
                            Process.Start(workPath + "\\" + pathVIXP + "\\" + "dpinstx86.exe", pnputilPara1);
                        }
                    }
                    catch
                    { }                    
                }
            }
            catch
            { 
            }

            // if you can use pnputil, use it, it is not requre a restart.
            try
            {
                string cmdPath = "";
                string cmdPara = "";
                if (osMajorVersion >= 6)
                {
                    cmdPath = Environment.SystemDirectory + "\\pnputil.exe";
                    // Inside a 32-bit process on a 64-bit OS, System32 is redirected to the 32-bit
                    // copy. The Sysnative alias under the Windows directory reaches the native
                    // 64-bit pnputil instead.
                    if (IntPtr.Size == 4 && IsOS64Bit())
                    {
                        cmdPath = Path.GetDirectoryName(Environment.SystemDirectory) + "\\Sysnative\\pnputil.exe";
                    }
                    // The INF path is wrapped in quotes so that spaces in workPath stay part of
                    // one argument.
                    cmdPara = "-i -a \"" + workPath + "\\" + "Microchip\\not\\mchpcdc.inf" + "\"";
                }
                else
                {
                    cmdPath = Environment.SystemDirectory + "\\rundll32.exe";
                    cmdPara = "setupapi,InstallHinfSection DriverInstall 132 " + workPath + "\\" + "Microchip\\not\\mchpcdc.inf";
                }
                Process.Start(cmdPath, cmdPara);
            }
            catch
            {
            }
        }
        
        /// <summary>
        /// An 8-byte pointer means the process itself is 64-bit, so the OS must be too. A 4-byte
        /// process asks WOW64 instead.
        /// </summary>
        public static bool IsOS64Bit()
        {
            if (IntPtr.Size == 8 
                || (IntPtr.Size == 4 
                && Is32BitProcessOn64BitProcessor()))
            {
                return true;
            } 


            return false;
        }

        /// <summary>
        /// Returns null when kernel32 cannot be loaded or lacks the export, and the caller reads
        /// null as a 32-bit OS.
        /// </summary>
        private static IsWow64ProcessDelegate GetIsWow64ProcessDelegate()
        {
            IntPtr handle = LoadLibrary("kernel32");

            if (handle != IntPtr.Zero)
            {
                IntPtr fnPtr = GetProcAddress(handle, "IsWow64Process");

                if (fnPtr != IntPtr.Zero)
                {
                    return (IsWow64ProcessDelegate)Marshal.GetDelegateForFunctionPointer((IntPtr)fnPtr, typeof(IsWow64ProcessDelegate));
                }
            }

            return null;
        }

        private static bool Is32BitProcessOn64BitProcessor()
        {
            IsWow64ProcessDelegate fnDelegate = GetIsWow64ProcessDelegate();
            
            if (fnDelegate == null)
            {
                return false;
            }

            bool isWow64;
            // A false return value means the query itself failed, so the method reports false
            // rather than trusting isWow64.
            bool retVal = fnDelegate.Invoke(Process.GetCurrentProcess().Handle, out isWow64);

            if (retVal == false)
            {
                return false;
            }

            return isWow64;
        }
        
        /// <summary>
        /// The Win32 BOOL is 4 bytes, so it is marshaled explicitly as UnmanagedType.Bool for both
        /// the return value and the out flag.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Bool)]
        private delegate bool IsWow64ProcessDelegate([In] IntPtr handle, [Out] out bool isWow64Process);
    }
}
