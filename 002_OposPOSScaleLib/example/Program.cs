using System;
using System.Reflection;
using System.Runtime.InteropServices;
using AxOposPOSScaleLib;
using OposPOSScaleLib;

namespace OposPOSScaleLib.Example
{
    /// <summary>
    /// Does for a client what the COM runtime does when it subscribes to the scale's events: takes
    /// the event provider named by the event interface, creates it over the control (the
    /// connection-point container), adds a handler and drives the scale so that it raises an event.
    /// </summary>
    static class Program
    {
        static int Main()
        {
            ComEventInterfaceAttribute eventInterface = (ComEventInterfaceAttribute)typeof(_IOPOSPOSScaleEvents_Event)
                .GetCustomAttributes(typeof(ComEventInterfaceAttribute), false)[0];
            Type providerType = eventInterface.EventProvider;
            AxOPOSPOSScale scale = new AxOPOSPOSScale();
            object provider = Activator.CreateInstance(providerType, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { scale }, null);

            _IOPOSPOSScaleEvents_StatusUpdateEventEventHandler handler = delegate(int data)
            {
                Console.WriteLine("StatusUpdateEvent received: " + data);
            };
            providerType.GetMethod("add_StatusUpdateEvent").Invoke(provider, new object[] { handler });

            Console.WriteLine("Open: " + scale.Open("IxnenorScale"));
            Console.WriteLine("ClaimDevice: " + scale.ClaimDevice(500));
            scale.DeviceEnabled = true;
            Console.WriteLine("DeviceEnabled: " + scale.ResultCode);

            try
            {
                providerType.GetMethod("remove_StatusUpdateEvent").Invoke(provider, new object[] { handler });
                Console.WriteLine("handler removed");
            }
            catch (TargetInvocationException ex)
            {
                // The last handler's removal releases the connection point with
                // Marshal.ReleaseComObject, which Mono refuses for a managed container.
                Console.WriteLine("handler unadvised; releasing the connection point: " + ex.InnerException.Message);
            }
            scale.Close();
            return 0;
        }
    }
}
