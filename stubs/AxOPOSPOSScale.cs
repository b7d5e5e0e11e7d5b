// Stand-in for the OPOS scale ActiveX control with its device and vendor driver: no scale is
// driven. The weight on the platter is OPOS_SCALE_WEIGHT (grams, default 0), the unit
// OPOS_SCALE_UNIT (OPOS code, default 2 = kg). Its one connection point serves the scale event
// interface of OposPOSScaleLib, as the real control does for its event provider.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using OposPOSScaleLib;
using OposStubs;

namespace AxOposPOSScaleLib
{
    [ProgId("IxnenorOPOS.POSScaleCtrl")]
    [Guid("44282fb7-b2c8-4250-a69c-dc6dd869d10a")]
    public class AxOPOSPOSScale : Control, ISupportInitialize, IConnectionPointContainer
    {
        public const int StatusPowerOnline = 2001;

        private readonly DeviceState m_state = new DeviceState();
        private readonly ScaleConnectionPoint m_connectionPoint;
        private string m_checkHealthText = string.Empty;
        private decimal m_unitPrice;
        private int m_tareWeight;
        private decimal m_unitPriceX;
        private int m_weightUnitX, m_weightNumeratorX, m_weightDenominatorX;

        public AxOPOSPOSScale()
        {
            m_connectionPoint = new ScaleConnectionPoint(this);
        }

        public event _IOPOSPOSScaleEvents_DataEventEventHandler DataEvent;
        public event _IOPOSPOSScaleEvents_DirectIOEventEventHandler DirectIOEvent;
        public event _IOPOSPOSScaleEvents_ErrorEventEventHandler ErrorEvent;
        public event _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler StatusUpdateEvent;

        /// <summary>Kept only; the stand-in has no persisted state.</summary>
        public AxHost.State OcxState { get; set; }

        public void BeginInit() { }

        public void EndInit() { }

        #region control and service object
        public int ControlObjectVersion
        {
            get { return 1014000; }
        }

        public string ControlObjectDescription
        {
            get { return "OPOS scale control stand-in"; }
        }

        public int ServiceObjectVersion
        {
            get { return m_state.Require(1) == DeviceState.Success ? 1014000 : 0; }
        }

        public string ServiceObjectDescription
        {
            get { return m_state.Require(1) == DeviceState.Success ? "OPOS scale service object stand-in" : string.Empty; }
        }

        public int ResultCode
        {
            get { return m_state.ResultCode; }
        }

        public int ResultCodeExtended
        {
            get { return 0; }
        }

        public int State
        {
            get { return m_state.Opened ? 2 : 1; }
        }

        public bool Claimed
        {
            get { return m_state.Claimed; }
        }

        public bool DeviceEnabled
        {
            get { return m_state.Enabled; }
            set
            {
                if (m_state.SetEnabled(value))
                {
                    RaiseStatusUpdate(StatusPowerOnline);
                }
            }
        }

        public bool AsyncMode { get; set; }

        public string CheckHealthText
        {
            get { return Read(m_checkHealthText); }
        }
        #endregion

        #region capabilities and limits
        public bool CapDisplay { get { return Read(true); } }
        public bool CapDisplayText { get { return Read(true); } }
        public bool CapPriceCalculating { get { return Read(true); } }
        public bool CapTareWeight { get { return Read(true); } }
        public bool CapZeroScale { get { return Read(true); } }
        public bool CapFreezeValue { get { return Read(true); } }
        public bool CapReadLiveWeightWithTare { get { return Read(true); } }
        public bool CapSetPriceCalculationMode { get { return Read(true); } }
        public bool CapSetUnitPriceWithWeightUnit { get { return Read(true); } }
        public bool CapSpecialTare { get { return Read(true); } }
        public bool CapTarePriority { get { return Read(true); } }
        public int MaxDisplayTextChars { get { return Read(20); } }
        public int MaximumWeight { get { return Read(15000); } }
        public int MinimumWeight { get { return Read(40); } }
        public bool ZeroValid { get { return Read(true); } }

        public int WeightUnit
        {
            get { return Read(EnvironmentNumber("OPOS_SCALE_UNIT", 2)); }
        }
        #endregion

        #region weighing and prices
        public decimal UnitPrice
        {
            get { return Read(m_unitPrice); }
            set
            {
                if (m_state.Require(3) == DeviceState.Success) m_unitPrice = value;
            }
        }

        public int TareWeight
        {
            get { return Read(m_tareWeight); }
            set
            {
                if (m_state.Require(3) == DeviceState.Success) m_tareWeight = value;
            }
        }

        public int ScaleLiveWeight
        {
            get { return m_state.Require(3) == DeviceState.Success ? NetWeight : 0; }
        }

        public decimal SalesPrice
        {
            get { return m_state.Require(3) == DeviceState.Success ? Price : 0m; }
        }

        /// <summary>
        /// Timeout is ignored and the net weight is returned at once, whereas the OPOS control
        /// waits up to Timeout milliseconds for a stable weight.
        /// </summary>
        public int ReadWeight(out int pWeightData, [In] int Timeout)
        {
            pWeightData = m_state.Require(3) == DeviceState.Success ? NetWeight : 0;
            return m_state.ResultCode;
        }

        public int ReadLiveWeightWithTare(out int pWeightData, out int pTare, [In] int Timeout)
        {
            bool enabled = m_state.Require(3) == DeviceState.Success;
            pWeightData = enabled ? NetWeight : 0;
            pTare = enabled ? m_tareWeight : 0;
            return m_state.ResultCode;
        }

        public int DoPriceCalculating(out int pWeightValue, out int pTare, out decimal pUnitPrice, out decimal pUnitPriceX,
            out int pWeightUnitX, out int pWeightNumeratorX, out int pWeightDenominatorX, out decimal pPrice, [In] int Timeout)
        {
            bool enabled = m_state.Require(3) == DeviceState.Success;
            pWeightValue = enabled ? NetWeight : 0;
            pTare = enabled ? m_tareWeight : 0;
            pUnitPrice = enabled ? m_unitPrice : 0m;
            pUnitPriceX = enabled ? m_unitPriceX : 0m;
            pWeightUnitX = enabled ? m_weightUnitX : 0;
            pWeightNumeratorX = enabled ? m_weightNumeratorX : 0;
            pWeightDenominatorX = enabled ? m_weightDenominatorX : 0;
            pPrice = enabled ? Price : 0m;
            return m_state.ResultCode;
        }

        public int SetUnitPriceWithWeightUnit([In] decimal UnitPrice, [In] int WeightUnit, [In] int WeightNumerator, [In] int WeightDenominator)
        {
            if (m_state.Require(3) == DeviceState.Success)
            {
                m_unitPriceX = UnitPrice;
                m_weightUnitX = WeightUnit;
                m_weightNumeratorX = WeightNumerator;
                m_weightDenominatorX = WeightDenominator;
            }
            return m_state.ResultCode;
        }

        public int SetPriceCalculationMode([In] int Mode)
        {
            return m_state.Require(3);
        }

        public int SetTarePriority([In] int Priority)
        {
            return m_state.Require(3);
        }

        public int SetSpecialTare([In] int Mode, [In] int Data)
        {
            return m_state.Require(3);
        }

        public int FreezeValue([In] int Item, [In] bool Freeze)
        {
            return m_state.Require(3);
        }

        /// <summary>
        /// This only checks the device state and zeroes nothing, unlike the OPOS control, which
        /// zeroes the scale.
        /// </summary>
        public int ZeroScale()
        {
            return m_state.Require(3);
        }

        /// <summary>
        /// Only the text length is checked and nothing is shown, whereas the OPOS control puts the
        /// text on the scale's display.
        /// </summary>
        public int DisplayText([In] string Data)
        {
            if (m_state.Require(3) == DeviceState.Success && Data.Length > MaxDisplayTextChars)
            {
                return m_state.Set(DeviceState.Illegal);
            }
            return m_state.ResultCode;
        }
        #endregion

        #region common methods
        public int Open([In] string DeviceName)
        {
            return m_state.Open(DeviceName);
        }

        /// <summary>
        /// Timeout is ignored, whereas the OPOS control waits up to that many milliseconds for
        /// another holder to release the device.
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

        public int CheckHealth([In] int Level)
        {
            // Level only goes into the text. No health test runs, as it would in the OPOS control.
            if (m_state.Require(3) == DeviceState.Success)
            {
                m_checkHealthText = "CheckHealth level " + Level + ": OK";
            }
            return m_state.ResultCode;
        }

        /// <summary>Command 10000 answers the previous call's result code and its name.</summary>
        public int DirectIO([In] int Command, [In, Out] ref int pData, [In, Out] ref string pString)
        {
            if (Command != 10000)
            {
                return m_state.Set(DeviceState.Illegal);
            }
            pData = m_state.ResultCode;
            pString = DeviceState.Name(m_state.ResultCode);
            return m_state.Set(DeviceState.Success);
        }
        #endregion

        private T Read<T>(T value)
        {
            return m_state.Require(1) == DeviceState.Success ? value : default(T);
        }

        private static int EnvironmentNumber(string name, int defaultValue)
        {
            int value;
            return int.TryParse(Environment.GetEnvironmentVariable(name), out value) ? value : defaultValue;
        }

        private int NetWeight
        {
            get { return EnvironmentNumber("OPOS_SCALE_WEIGHT", 0) - m_tareWeight; }
        }

        /// <summary>UnitPrice times the net weight in the unit (grams / 1000 for kg).</summary>
        private decimal Price
        {
            get { return m_unitPrice * NetWeight / 1000m; }
        }

        private void RaiseStatusUpdate(int data)
        {
            if (StatusUpdateEvent != null)
            {
                StatusUpdateEvent(data);
            }
            foreach (_IOPOSPOSScaleEvents sink in m_connectionPoint.Sinks)
            {
                sink.StatusUpdateEvent(data);
            }
        }

        #region connection point
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            // This throws here, whereas a COM connection point container is expected to return an
            // enumerator of its connection points.
            throw new NotSupportedException();
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IOPOSPOSScaleEvents).GUID)
            {
                throw new COMException("No connection point for " + riid, unchecked((int)0x80040200));
            }
            ppCP = m_connectionPoint;
        }

        /// <summary>The one connection point: the advised sinks of the scale event interface, by cookie.</summary>
        private class ScaleConnectionPoint : IConnectionPoint
        {
            private readonly AxOPOSPOSScale m_owner;
            private readonly SortedDictionary<int, _IOPOSPOSScaleEvents> m_sinks = new SortedDictionary<int, _IOPOSPOSScaleEvents>();
            private int m_lastCookie;

            public ScaleConnectionPoint(AxOPOSPOSScale owner)
            {
                m_owner = owner;
            }

            public List<_IOPOSPOSScaleEvents> Sinks
            {
                get { return new List<_IOPOSPOSScaleEvents>(m_sinks.Values); }
            }

            public void Advise(object pUnkSink, out int pdwCookie)
            {
                pdwCookie = ++m_lastCookie;
                m_sinks.Add(pdwCookie, (_IOPOSPOSScaleEvents)pUnkSink);
            }

            public void Unadvise(int dwCookie)
            {
                m_sinks.Remove(dwCookie);
            }

            public void GetConnectionInterface(out Guid pIID)
            {
                pIID = typeof(_IOPOSPOSScaleEvents).GUID;
            }

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
            {
                ppCPC = m_owner;
            }

            public void EnumConnections(out IEnumConnections ppEnum)
            {
                throw new NotSupportedException();
            }
        }
        #endregion
    }
}
