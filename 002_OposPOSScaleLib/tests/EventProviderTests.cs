/*
 * Checks the scale's event provider against an in-memory connection-point container that records
 * each Advise and Unadvise by cookie. xUnit builds a fresh container and provider for every test.
 * Call invokes the provider's add_ and remove_ accessors by reflection, and the tests then call
 * the recorded sinks directly, as the control would. The tests cover how each event and its ref
 * arguments reach their handler, removing one of two handlers, and Dispose unadvising the sinks
 * that are left.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

namespace OposPOSScaleLib.Tests
{
    /// <summary>
    /// Drives the event provider as a COM client's runtime does: the provider named by the event
    /// interface, created over a connection-point container, with handlers added and removed.
    /// </summary>
    public class EventProviderTests
    {
        /// <summary>A container with one connection point that records what is advised on it.</summary>
        private class RecordingContainer : IConnectionPointContainer, IConnectionPoint
        {
            public Guid RequestedInterface;
            public readonly Dictionary<int, _IOPOSPOSScaleEvents> Sinks = new Dictionary<int, _IOPOSPOSScaleEvents>();
            private int m_lastCookie;

            /// <summary>
            /// Returns the container itself as the connection point, so the interface ID the
            /// provider asks for is recorded and both roles share one sink table.
            /// </summary>
            public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { RequestedInterface = riid; ppCP = this; }
            public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
            /// <summary>
            /// Cookies count up from 1 in advise order, so the first sink gets 1 and the second
            /// gets 2; a sink that does not implement the source interface fails the cast and
            /// throws.
            /// </summary>
            public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++m_lastCookie; Sinks.Add(pdwCookie, (_IOPOSPOSScaleEvents)pUnkSink); }
            /// <summary>
            /// An unknown cookie is ignored, because Dictionary.Remove just returns false.
            /// </summary>
            public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }
            public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
            public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
        }

        private readonly RecordingContainer m_container = new RecordingContainer();
        private readonly Type m_providerType;
        private readonly object m_provider;

        public EventProviderTests()
        {
            ComEventInterfaceAttribute attribute = (ComEventInterfaceAttribute)typeof(_IOPOSPOSScaleEvents_Event)
                .GetCustomAttributes(typeof(ComEventInterfaceAttribute), false)[0];
            Assert.Equal(typeof(_IOPOSPOSScaleEvents), attribute.SourceInterface);
            m_providerType = attribute.EventProvider;
            // Non-public constructors are searched too, and the container is passed as the only
            // argument.
            m_provider = Activator.CreateInstance(m_providerType, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, new object[] { m_container }, null);
        }

        private void Call(string accessor, Delegate handler)
        {
            // An exception thrown inside the accessor arrives wrapped in
            // TargetInvocationException.
            m_providerType.GetMethod(accessor).Invoke(m_provider, new object[] { handler });
        }

        [Fact]
        public void EachEventReachesItsHandlerThroughTheAdvisedSink()
        {
            List<string> received = new List<string>();
            Call("add_DataEvent", new _IOPOSPOSScaleEvents_DataEventEventHandler(status => received.Add("Data " + status)));
            Call("add_DirectIOEvent", new _IOPOSPOSScaleEvents_DirectIOEventEventHandler((int number, ref int data, ref string text) =>
            {
                received.Add("DirectIO " + number + " " + data + " " + text);
                data = 7;
                text = "answered";
            }));
            Call("add_ErrorEvent", new _IOPOSPOSScaleEvents_ErrorEventEventHandler((int code, int extended, int locus, ref int response) =>
            {
                received.Add("Error " + code + " " + extended + " " + locus + " " + response);
                response = 12;
            }));
            Call("add_StatusUpdateEvent", new _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler(data => received.Add("Status " + data)));

            Assert.Equal(new Guid("d687ff9f-233c-45d9-9863-6bff3a160ef6"), m_container.RequestedInterface);
            Assert.Equal(4, m_container.Sinks.Count);
            int pData = 1;
            string pString = "asked";
            int errorResponse = 11;
            // Every sink gets all four calls, but the expected list holds one entry per event, so
            // each sink runs only the delegate of its own event. The expected order also relies on
            // the dictionary yielding sinks in advise order.
            foreach (_IOPOSPOSScaleEvents sink in m_container.Sinks.Values)
            {
                sink.DataEvent(3);
                sink.DirectIOEvent(10, ref pData, ref pString);
                sink.ErrorEvent(111, 2, 1, ref errorResponse);
                sink.StatusUpdateEvent(2001);
            }

            // DirectIO shows 1 and asked because its handler logs the ref values before writing 7
            // and "answered" back through them.
            Assert.Equal(new[] { "Data 3", "DirectIO 10 1 asked", "Error 111 2 1 11", "Status 2001" }, received);
            Assert.Equal(7, pData);
            Assert.Equal("answered", pString);
            Assert.Equal(12, errorResponse);
        }

        [Fact]
        public void RemovingOneOfTwoHandlersUnadvisesOnlyItsSink()
        {
            List<int> first = new List<int>(), second = new List<int>();
            _IOPOSPOSScaleEvents_DataEventEventHandler firstHandler = first.Add;
            Call("add_DataEvent", firstHandler);
            Call("add_DataEvent", new _IOPOSPOSScaleEvents_DataEventEventHandler(second.Add));

            // A new delegate over the same target and method equals firstHandler, so the provider
            // can find and unadvise the sink with cookie 1.
            Call("remove_DataEvent", new _IOPOSPOSScaleEvents_DataEventEventHandler(first.Add));

            Assert.Equal(new[] { 2 }, m_container.Sinks.Keys);
            m_container.Sinks[2].DataEvent(5);
            Assert.Empty(first);
            Assert.Equal(new[] { 5 }, second);
        }

        [Fact]
        public void DisposeUnadvisesEverySinkStillListed()
        {
            Call("add_StatusUpdateEvent", new _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler(data => { }));
            Call("add_DataEvent", new _IOPOSPOSScaleEvents_DataEventEventHandler(status => { }));

            ((IDisposable)m_provider).Dispose();

            // An empty table means Unadvise ran for both cookies, 1 and 2.
            Assert.Empty(m_container.Sinks);
        }
    }
}
