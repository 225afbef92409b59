/*
 * Declares the kernel32 GetVolumeInformation P/Invoke that UserAuthentication.GetVolumeSerial
 * calls to read a drive's volume serial number.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace TalbeNia.Shared
{
    public class DllImport
    {
        /// <summary>
        /// Results come back through the ref integers and the two StringBuilders, whose capacities
        /// the caller passes as the sizes.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll")]
        public static extern long GetVolumeInformation(
            string PathName,
            StringBuilder VolumeNameBuffer,
            UInt32 VolumeNameSize,
            ref UInt32 VolumeSerialNumber,
            ref UInt32 MaximumComponentLength,
            ref UInt32 FileSystemFlags,
            StringBuilder FileSystemNameBuffer,
            UInt32 FileSystemNameSize
            );
    }
}
