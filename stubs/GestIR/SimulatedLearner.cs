// Stand-in for the IR learner device that the GestIR driver talks to over a serial port: a simulated
// learner and emitter. Nothing opens a real port. Its settings are environment variables:
//   GESTIR_SIM_COMPORT  COM port number the simulated learner answers on (default 1)
//   GESTIR_SIM_KEYS     comma-separated names of the keys the simulated remote presses in turn
//                       (default KEY1, KEY2, ...)
//   GESTIR_SIM_PRESS    countdown seconds before the simulated key press arrives (default 1)
//   GESTIR_SIM_TICKMS   length of one countdown second in milliseconds (default 1000)
//   GESTIR_SIM_BRAND    brand code the device reports (default 10)
namespace GestIR
{
    using System;
    using System.Collections.Generic;
    using System.Text;

    /// <summary>
    /// Simulated IR learner: a learned key gives a frame whose frequency, duty and data are made
    /// from the key's name, so two keys differ; a frame sent to it is checked and decoded back.
    /// </summary>
    internal class SimulatedLearner
    {
        #region Frame layout

        /// <summary>Length of the parameter block.</summary>
        internal const int ParLength = 32;

        /// <summary>Length of the frame a map hands out.</summary>
        internal const int FrameLength = 768;

        // Timings in units of 50 microseconds.
        private const byte LeaderMark = 180;
        private const byte LeaderSpace = 90;
        private const byte BitMark = 11;
        private const byte Space0 = 11;
        private const byte Space1 = 34;

        #endregion

        #region Settings

        internal static int SettingInt(string name, int defaultValue)
        {
            int value;
            string text = Environment.GetEnvironmentVariable(name);
            return int.TryParse(text, out value) ? value : defaultValue;
        }

        internal static int DevicePort
        {
            get { return SettingInt("GESTIR_SIM_COMPORT", 1); }
        }

        internal static int Brand
        {
            get { return SettingInt("GESTIR_SIM_BRAND", 10); }
        }

        #endregion

        private int pressCount;

        /// <summary>
        /// Name of the key the simulated remote presses next (the setting's list in turn, else
        /// KEYn).
        /// </summary>
        internal string NextKey()
        {
            string key = PeekKey();
            pressCount++;
            return key;
        }

        /// <summary>Name of the key the simulated remote presses next, without moving on.</summary>
        internal string PeekKey()
        {
            string keys = Environment.GetEnvironmentVariable("GESTIR_SIM_KEYS");
            if (!string.IsNullOrEmpty(keys))
            {
                string[] names = keys.Split(',');
                return names[pressCount % names.Length].Trim();
            }
            return "KEY" + (pressCount + 1);
        }

        private static int Hash(string key)
        {
            int h = 0;
            foreach (byte b in Encoding.ASCII.GetBytes(key))
                h = (h * 31 + b) & 0xFFFF;
            return h;
        }

        /// <summary>Carrier frequency in kHz (30 to 56) of a key.</summary>
        internal static byte Frequency(string key)
        {
            return (byte)(30 + Hash(key) % 27);
        }

        /// <summary>Duty cycle in percent (25 to 50) of a key.</summary>
        internal static byte Duty(string key)
        {
            return (byte)(25 + (Hash(key) / 27) % 26);
        }

        /// <summary>
        /// The timings the key sends: leader, eight bits per character of its name, stop mark.
        /// </summary>
        internal static byte[] Frame(string key)
        {
            List<byte> frame = new List<byte>();
            frame.Add(LeaderMark);
            frame.Add(LeaderSpace);
            foreach (byte b in Encoding.ASCII.GetBytes(key))
            {
                for (int bit = 7; bit >= 0; bit--)
                {
                    frame.Add(BitMark);
                    frame.Add(((b >> bit) & 1) == 1 ? Space1 : Space0);
                }
            }
            frame.Add(BitMark);
            return frame.ToArray();
        }

        /// <summary>The key name a frame carries, or null when it is no valid frame.</summary>
        internal static string Decode(byte[] frame, int length)
        {
            if (frame == null || length < 3 || length > frame.Length || (length - 3) % 16 != 0)
                return null;
            if (frame[0] != LeaderMark || frame[1] != LeaderSpace || frame[length - 1] != BitMark)
                return null;
            StringBuilder key = new StringBuilder();
            for (int i = 2; i < length - 1; i += 16)
            {
                int c = 0;
                for (int bit = 0; bit < 8; bit++)
                {
                    if (frame[i + bit * 2] != BitMark)
                        return null;
                    byte space = frame[i + bit * 2 + 1];
                    if (space != Space0 && space != Space1)
                        return null;
                    c = (c << 1) | (space == Space1 ? 1 : 0);
                }
                key.Append((char)c);
            }
            return key.ToString();
        }

        internal static int Checksum(byte[] data, int length)
        {
            int sum = 0;
            for (int i = 0; i < length; i++)
                sum = (sum + data[i]) & 0xFFFF;
            return sum;
        }

        /// <summary>
        /// The parameter block of a frame: 0 format, 1-2 data length, 3 repeats, 4 flags (bit 7
        /// extended press), 5 key code, 8 delay, 10 power, 12 frequency, 13 duty, 14-15 checksum.
        /// </summary>
        internal static byte[] Params(string key, byte[] frame)
        {
            byte[] par = new byte[ParLength];
            int sum = Checksum(frame, frame.Length);
            par[0] = 1;
            par[1] = (byte)(frame.Length & 0xFF);
            par[2] = (byte)(frame.Length >> 8);
            par[3] = 1;
            par[5] = (byte)(Hash(key) & 0xFF);
            par[10] = 100;
            par[12] = Frequency(key);
            par[13] = Duty(key);
            par[14] = (byte)(sum & 0xFF);
            par[15] = (byte)(sum >> 8);
            return par;
        }

        /// <summary>
        /// Checks a frame handed in for sending and gives the key it sends.
        /// </summary>
        internal static enAnswer Check(byte[] par, byte[] data, out string key)
        {
            key = null;
            if (par == null || par.Length < ParLength)
                return enAnswer.AnsErrorParNotEnough;
            int length = par[1] | (par[2] << 8);
            if (data == null || length == 0 || data.Length < length)
                return enAnswer.AnsErrorDataNotEnough;
            if (Checksum(data, length) != (par[14] | (par[15] << 8)))
                return enAnswer.AnsErrorCRC;
            key = Decode(data, length);
            if (key == null)
                return enAnswer.AnsErrorRxData;
            return enAnswer.AnsComplete;
        }
    }
}
