// Stand-in: the open / claim / enable rules that the OPOS scale and printer stand-ins share.
// Not a driver: plain state, with the OPOS result code of the last call.
namespace OposStubs
{
    internal class DeviceState
    {
        public const int Success = 0, Closed = 101, NotClaimed = 103, Disabled = 105, Illegal = 106;

        public bool Opened, Claimed, Enabled;

        public int ResultCode = Success;

        /// <summary>The result code of an operation that needs the device open (1), claimed (2) or enabled (3).</summary>
        public int Require(int level)
        {
            if (!Opened) return Set(Closed);
            if (level > 1 && !Claimed) return Set(NotClaimed);
            if (level > 2 && !Enabled) return Set(Disabled);
            return Set(Success);
        }

        public int Set(int resultCode)
        {
            ResultCode = resultCode;
            return resultCode;
        }

        public int Open(string deviceName)
        {
            if (Opened || string.IsNullOrEmpty(deviceName)) return Set(Illegal);
            Opened = true;
            return Set(Success);
        }

        public int Claim()
        {
            if (Require(1) == Success) Claimed = true;
            return ResultCode;
        }

        /// <summary>True when the device went from disabled to enabled.</summary>
        public bool SetEnabled(bool enable)
        {
            bool wasEnabled = Enabled;
            if (Require(2) == Success) Enabled = enable;
            return Enabled && !wasEnabled;
        }

        public int Release()
        {
            if (Require(2) == Success) Claimed = Enabled = false;
            return ResultCode;
        }

        public int Close()
        {
            if (Require(1) == Success) Opened = Claimed = Enabled = false;
            return ResultCode;
        }

        public static string Name(int resultCode)
        {
            switch (resultCode)
            {
                case Success: return "OPOS_SUCCESS";
                case Closed: return "OPOS_E_CLOSED";
                case NotClaimed: return "OPOS_E_NOTCLAIMED";
                case Disabled: return "OPOS_E_DISABLED";
                case Illegal: return "OPOS_E_ILLEGAL";
                default: return "OPOS_E_" + resultCode;
            }
        }
    }
}
