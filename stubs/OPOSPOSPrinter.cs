// Stand-in for the OPOS POS printer control with its device and vendor driver: no printer is
// driven. PrintNormal appends its data to the file named by OPOS_PRINTER_OUTPUT when that is set;
// DirectIO 32 "renders" a file, which only has to exist.
using System;
using System.IO;
using System.Runtime.InteropServices;
using OposStubs;

namespace OposPOSPrinterLib
{
    [ProgId("IxnenorOPOS.POSPrinterCtrl")]
    [Guid("63b94aed-51ed-4834-a9e6-041a494723de")]
    public class OPOSPOSPrinter
    {
        private readonly DeviceState m_state = new DeviceState();

        public int ResultCode
        {
            get { return m_state.ResultCode; }
        }

        public int ResultCodeExtended
        {
            get { return 0; }
        }

        public bool DeviceEnabled
        {
            get { return m_state.Enabled; }
            set { m_state.SetEnabled(value); }
        }

        public int Open([In] string DeviceName)
        {
            return m_state.Open(DeviceName);
        }

        /// <summary>
        /// Timeout is ignored here, unlike the OPOS control, whose ClaimDevice waits up to that
        /// many milliseconds for exclusive access; in this stub the claim succeeds at once whenever
        /// the device is open.
        /// </summary>
        public int ClaimDevice([In] int Timeout)
        {
            return m_state.Claim();
        }

        public int ReleaseDevice()
        {
            return m_state.Release();
        }

        public int Close()
        {
            return m_state.Close();
        }

        public int PrintNormal([In] int Station, [In] string Data)
        {
            if (m_state.Require(3) == DeviceState.Success)
            {
                string output = Environment.GetEnvironmentVariable("OPOS_PRINTER_OUTPUT");
                if (!string.IsNullOrEmpty(output))
                {
                    File.AppendAllText(output, Data);
                }
            }
            return m_state.ResultCode;
        }

        public int DirectIO([In] int Command, [In, Out] ref int pData, [In, Out] ref string pString)
        {
            if (m_state.Require(3) != DeviceState.Success)
            {
                return m_state.ResultCode;
            }
            if (Command != 32 || !File.Exists(pString))
            {
                return m_state.Set(DeviceState.Illegal);
            }
            pData = 0;
            pString = "RETURN:[0] OK";
            return m_state.Set(DeviceState.Success);
        }
    }
}
