/*
 * Declares the three kernel32 functions used to load a DLL at run time, find its exports by name
 * and unload it. SetLastError lets callers read the failure code.
 */
using System;
using System.Runtime.InteropServices;

namespace IntegrationSupportDotNet
{
    internal static class UnsafeMethods
    {
        [DllImport("kernel32.dll", SetLastError = true)]
        internal static extern IntPtr LoadLibrary(string libraryName);

        [DllImport("kernel32.dll", SetLastError = true)]
        internal static extern bool FreeLibrary(IntPtr hModule);
        
        [DllImport("kernel32.dll", SetLastError = true)]
        internal static extern IntPtr GetProcAddress(IntPtr hModule, string procName);
    }
}
