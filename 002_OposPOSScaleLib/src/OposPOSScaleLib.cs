namespace OposPOSScaleLib
{
    using System;
    using System.Runtime.InteropServices;

    public delegate void _IOPOSPOSScaleEvents_DataEventEventHandler(int Status);

    public delegate void _IOPOSPOSScaleEvents_DirectIOEventEventHandler(int EventNumber, ref int pData, ref string pString);

    public delegate void _IOPOSPOSScaleEvents_ErrorEventEventHandler(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int pErrorResponse);

    public delegate void _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler(int Data);

    /// <summary>
    /// The outgoing (source) interface of the scale control. A connection point of the control
    /// calls it on every advised sink; its ID is the one the event provider looks up in Init.
    /// </summary>
    [Guid("d687ff9f-233c-45d9-9863-6bff3a160ef6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IOPOSPOSScaleEvents
    {
        [DispId(1)]
        void DataEvent(int Status);

        [DispId(2)]
        void DirectIOEvent(int EventNumber, ref int pData, ref string pString);

        [DispId(3)]
        void ErrorEvent(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int pErrorResponse);

        [DispId(5)]
        void StatusUpdateEvent(int Data);
    }

    /// <summary>
    /// The events a client subscribes to. The attribute names the provider that turns each
    /// subscription into an advised sink on the control's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IOPOSPOSScaleEvents), typeof(_IOPOSPOSScaleEvents_EventProvider))]
    [ComVisible(false)]
    public interface _IOPOSPOSScaleEvents_Event
    {
        event _IOPOSPOSScaleEvents_DataEventEventHandler DataEvent;

        event _IOPOSPOSScaleEvents_DirectIOEventEventHandler DirectIOEvent;

        event _IOPOSPOSScaleEvents_ErrorEventEventHandler ErrorEvent;

        event _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler StatusUpdateEvent;
    }

    /// <summary>
    /// One advised sink: it holds the cookie of its Advise and one delegate, and hands each call
    /// of the source interface to that delegate when it is set.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class _IOPOSPOSScaleEvents_SinkHelper : _IOPOSPOSScaleEvents
    {
        public int m_dwCookie;

        public _IOPOSPOSScaleEvents_DataEventEventHandler m_DataEventDelegate;

        public _IOPOSPOSScaleEvents_DirectIOEventEventHandler m_DirectIOEventDelegate;

        public _IOPOSPOSScaleEvents_ErrorEventEventHandler m_ErrorEventDelegate;

        public _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler m_StatusUpdateEventDelegate;

        public void DataEvent(int Status)
        {
            if (m_DataEventDelegate != null)
            {
                m_DataEventDelegate(Status);
            }
        }

        public void DirectIOEvent(int EventNumber, ref int pData, ref string pString)
        {
            if (m_DirectIOEventDelegate != null)
            {
                m_DirectIOEventDelegate(EventNumber, ref pData, ref pString);
            }
        }

        public void ErrorEvent(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int pErrorResponse)
        {
            if (m_ErrorEventDelegate != null)
            {
                m_ErrorEventDelegate(ResultCode, ResultCodeExtended, ErrorLocus, ref pErrorResponse);
            }
        }

        public void StatusUpdateEvent(int Data)
        {
            if (m_StatusUpdateEventDelegate != null)
            {
                m_StatusUpdateEventDelegate(Data);
            }
        }
    }

    internal sealed partial class _IOPOSPOSScaleEvents_EventProvider
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        private System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Unadvises every sink still listed, so the control stops calling handlers of a provider
        /// that is gone. Dispose runs it directly.
        /// </summary>
        ~_IOPOSPOSScaleEvents_EventProvider()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null && m_aEventSinkHelpers != null)
                {
                    foreach (_IOPOSPOSScaleEvents_SinkHelper sink in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    }
                    m_aEventSinkHelpers = null;
                    m_ConnectionPoint = null;
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }

    internal sealed partial class _IBPOSScaleSOEvents_EventProvider
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        private System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
    }
}
