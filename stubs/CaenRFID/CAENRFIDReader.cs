// Stand-in for CAEN's reader library (namespace com.caen.RFIDLibrary), another maker's managed
// library that no registry serves: only what 009's SetPower form calls. The reader is taken as
// connected; it keeps the conducted power (mW) it is set to, from MaxPower at start, and refuses
// a power outside 0..MaxPower with a CAENRFIDException, as the reader does.
using System;

namespace com.caen.RFIDLibrary
{
    public class CAENRFIDException : Exception
    {
        public CAENRFIDException(string message) : base(message)
        {
        }
    }

    public class CAENRFIDReader
    {
        public const int MaxPower = 1400;

        private int power = MaxPower;

        public int GetPower()
        {
            return power;
        }

        public void SetPower(int Power)
        {
            if (Power < 0 || Power > MaxPower)
                throw new CAENRFIDException("Power out of range: " + Power);
            power = Power;
        }
    }
}
