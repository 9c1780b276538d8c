using System;
using OpenNETCF.Runtime.InteropServices;

namespace UuidDotNetWrapper
{
    /// <summary>
    /// wrapper for UUID DLL, manages loading, unmanaged marshalling...
    /// </summary>
    public class UuidWrapper
    {
        /// <summary>
        /// imports the UUID dll
        /// </summary>
        /// <returns></returns>
        [System.Runtime.InteropServices.DllImport("GenUuid.dll")]
        private static extern IntPtr GetUuid();


        /// <summary>
        /// Both imports return a pointer to a wide-character string owned by the native library.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("GenUuid.dll")]
        private static extern IntPtr GetSerNum();

        /// <summary>
        /// intializes an UUID dll wrapper
        /// </summary>
        public UuidWrapper()
        {
        }

        /// <summary>
        /// invokes the UUID DLL, returns the UUID as a string,
        /// or "ERROR" if the DLL call fails
        /// </summary>
        /// <returns></returns>
        public string GetId ()
        {
            // The numbered markers trace how far the call got before a failure.
            string dbg = "00";
            this.WriteLog(dbg);

            IntPtr lngAddress = System.IntPtr.Zero;
            dbg = "01";
            this.WriteLog(dbg);


            try
            {
                lngAddress = GetUuid();
            }
            catch (Exception e)
            {
                dbg = String.Format("{0} - {1}", e.Message, e.ToString());
                this.WriteLog(dbg);
                return "ERROR";
            }

            dbg = "02";
            this.WriteLog(dbg);
            // The pointer is read as a null-terminated UTF-16 string and is not freed here, so the
            // native side keeps ownership.
            string tempStore = MarshalEx.PtrToStringUni(lngAddress);

            dbg = "03";
            this.WriteLog(dbg);
            return tempStore;
        }

        /// <summary>
        /// invokes the UUID Service DLL to return the serial number of the
        /// device.  An 11 character serial number is returned with a
        /// leading zero, any other length returns "ERROR-DLL"
        /// </summary>
        /// <returns></returns>
        public string GetSer()
        {
            string dbg = "00";
            this.WriteLog(dbg);

            IntPtr lngAddress = System.IntPtr.Zero;
            dbg = "01";
            this.WriteLog(dbg);


            try
            {
                lngAddress = GetSerNum();
            }
            catch (Exception e)
            {
                // A failed native call (missing DLL or entry point) surfaces here as a managed
                // exception, so the caller sees "ERROR" rather than an exception.
                dbg = String.Format("{0} - {1}", e.Message, e.ToString());
                this.WriteLog(dbg);
                return "ERROR";
            }

            dbg = "02";
            this.WriteLog(dbg);
            // The returned pointer is read as a null-terminated UTF-16 string; the native side
            // keeps ownership and nothing here frees it.
            string tempStore = MarshalEx.PtrToStringUni(lngAddress);
            dbg = "03";
            this.WriteLog(dbg);

            // Only an 11-character result is accepted, and it is padded to 12 by the leading zero;
            // e.g. "12345678901" becomes "012345678901". Any other length, including an empty
            // string, yields "ERROR-DLL".
            if (tempStore.Length == 11)
            {
                return "0" + tempStore;
            }
            else
            {
                return "ERROR-DLL";
            }
        }

        private void WriteLog(string strLog)
        {
        }
    }
}
