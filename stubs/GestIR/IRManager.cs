// Stand-in for the GestIR IR device driver component (class GestIR.IRManager): implements 009's
// interfaces over SimulatedLearner, a simulated IR learner. Nothing opens a real port; the port
// the simulated learner is on is the setting GESTIR_SIM_COMPORT (see SimulatedLearner.cs).
namespace GestIR
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Threading;

    /// <summary>
    /// The IR device driver: opens the (simulated) port, learns keys, and loads and sends frames.
    /// Every request answers an enAnswer code; with the port closed it answers AnsNoAnswer.
    /// </summary>
    public class IRManager : _IRManager, IRManager___v2, IRManager___v3
    {
        #region Fields

        private readonly SimulatedLearner learner = new SimulatedLearner();
        private bool open;
        private bool aborted;

        // The last learned key, its parameter block and the two presses captured.
        private string capturedKey;
        private byte[] capturedPar;
        private byte[] press1;
        private byte[] press2;

        // The command loaded for ReqTestCmd and the sequences loaded by ReqMemCmdExt.
        private string memKey;
        private readonly Dictionary<string, byte[]> memSeq = new Dictionary<string, byte[]>();
        private readonly Dictionary<string, string> memKeys = new Dictionary<string, string>();

        #endregion

        /// <summary>
        /// Raised once per second of a countdown, with the seconds left.
        /// </summary>
        public event __IRManager_TimeElapsedEventHandler TimeElapsed;

        #region Properties

        public int ComPort { get; set; } = 1;

        public enBaudRate BaudRate { get; set; } = enBaudRate.BaudRate9600;

        /// <summary>Seconds a request waits for a key press.</summary>
        public int TimeOut { get; set; } = 10;

        public bool Log { get; set; }

        public int ObjectType { get; set; }

        #endregion

        #region Port

        public bool OpenComm()
        {
            // The simulated learner answers only on its own port.
            open = ComPort == SimulatedLearner.DevicePort;
            Write("OpenComm COM" + ComPort + " " + (open ? "open" : "no device"));
            return open;
        }

        public bool CloseComm()
        {
            open = false;
            Write("CloseComm");
            return true;
        }

        public void Abort()
        {
            aborted = true;
        }

        #endregion

        #region Requests

        public enAnswer ReqVersion(ref int VerFW, ref int BuildFW)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            VerFW = IsStereo ? 3 : 1;
            BuildFW = 1;
            return enAnswer.AnsComplete;
        }

        public enAnswer ReqVersionBrand(ref int VerFW, ref int BuildFW, ref int Brand)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            VerFW = IsStereo ? 4 : 1;
            BuildFW = 1;
            Brand = SimulatedLearner.Brand;
            return enAnswer.AnsComplete;
        }

        /// <summary>Learns the carrier of the key the remote presses (it does not advance the remote).</summary>
        public enAnswer ReqFreqMem()
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (!WaitForPress())
                return enAnswer.AnsNoAnswer;
            string key = learner.PeekKey();
            capturedKey = key;
            capturedPar = SimulatedLearner.Params(key, SimulatedLearner.Frame(key));
            press1 = press2 = null;
            return enAnswer.AnsComplete;
        }

        /// <summary>First press of the key to learn.</summary>
        public enAnswer ReqSignalMem()
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (!WaitForPress())
                return enAnswer.AnsNoAnswer;
            capturedKey = learner.NextKey();
            press1 = SimulatedLearner.Frame(capturedKey);
            capturedPar = SimulatedLearner.Params(capturedKey, press1);
            press2 = null;
            return enAnswer.AnsComplete;
        }

        /// <summary>Second press of the same key.</summary>
        public enAnswer ReqSignalDlbMem()
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (press1 == null)
                return enAnswer.AnsNACK;
            if (!WaitForPress())
                return enAnswer.AnsNoAnswer;
            press2 = SimulatedLearner.Frame(capturedKey);
            return enAnswer.AnsComplete;
        }

        /// <summary>The parameter block of the last capture (frequency in byte 12, duty in 13).</summary>
        public enAnswer ReqAskPar(ref Array ParamData)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (capturedPar == null)
                return enAnswer.AnsNACK;
            ParamData = (byte[])capturedPar.Clone();
            return enAnswer.AnsComplete;
        }

        /// <summary>The raw data of the two presses, one after the other.</summary>
        public enAnswer ReqAskData(ref Array RowData)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (press1 == null || press2 == null)
                return enAnswer.AnsNACK;
            byte[] raw = new byte[press1.Length + press2.Length];
            press1.CopyTo(raw, 0);
            press2.CopyTo(raw, press1.Length);
            RowData = raw;
            return enAnswer.AnsComplete;
        }

        /// <summary>
        /// Makes the frame to send from a capture: both presses must hold the same valid frame;
        /// frequency and duty come from ParIn; the frame is handed out in FrameLength bytes.
        /// </summary>
        public enAnswer MakeMap(ref Array ParIn, ref Array RowDataIn, ref Array ParOut, ref Array RowDataOut)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            byte[] par = ParIn as byte[];
            byte[] raw = RowDataIn as byte[];
            if (par == null || par.Length < SimulatedLearner.ParLength)
                return enAnswer.AnsErrorParNotEnough;
            if (raw == null || raw.Length == 0 || raw.Length % 2 != 0)
                return enAnswer.AnsErrorDataNotEnough;
            int half = raw.Length / 2;
            byte[] second = new byte[half];
            Array.Copy(raw, half, second, 0, half);
            string key = SimulatedLearner.Decode(raw, half);
            if (key == null)
                return enAnswer.AnsFramePress1DataInvalid;
            if (SimulatedLearner.Decode(second, half) != key)
                return enAnswer.AnsFramePress2dataInvalid;
            byte[] frame = new byte[half];
            Array.Copy(raw, frame, half);
            byte[] map = SimulatedLearner.Params(key, frame);
            map[12] = par[12];
            map[13] = par[13];
            Array.Resize(ref frame, SimulatedLearner.FrameLength);
            ParOut = map;
            RowDataOut = frame;
            return enAnswer.AnsComplete;
        }

        /// <summary>Loads one command for ReqTestCmd.</summary>
        public enAnswer ReqMemCmd(ref Array ParData, ref Array RowData)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            string key;
            enAnswer answer = SimulatedLearner.Check(ParData as byte[], RowData as byte[], out key);
            memKey = answer == enAnswer.AnsComplete ? key : null;
            return answer;
        }

        /// <summary>Sends the command loaded by ReqMemCmd.</summary>
        public enAnswer ReqTestCmd()
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (memKey == null)
                return enAnswer.AnsNACK;
            Send(memKey);
            return enAnswer.AnsComplete;
        }

        /// <summary>
        /// Stores command NCommand (1 to NCommandTot) of sequence NSeq in block NBlock. Answers an
        /// enAnswer as an object.
        /// </summary>
        public object ReqMemCmdExt(ref int NBlock, ref int NSeq, ref int NCommandTot, ref int NCommand, ref Array ParData, ref Array RowData)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            if (NCommand < 1 || NCommand > NCommandTot)
                return enAnswer.AnsErrorObject;
            string key;
            byte[] par = ParData as byte[];
            enAnswer answer = SimulatedLearner.Check(par, RowData as byte[], out key);
            if (answer == enAnswer.AnsComplete)
            {
                memSeq[SeqKey(NBlock, NSeq, NCommand)] = (byte[])par.Clone();
                memKeys[SeqKey(NBlock, NSeq, NCommand)] = key;
            }
            return answer;
        }

        /// <summary>
        /// Sends the stored commands among 1 to NCommandTot of sequence NSeq in block NBlock, each
        /// after its delay (parameter byte 8, in seconds); AnsErrorObject when none is stored.
        /// </summary>
        public enAnswer ReqTestCmdExt(ref int NBlock, ref int NSeq, ref int NCommandTot, ref int NCommand)
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            int sent = 0;
            int countDown = TimeOut;
            for (int i = 1; i <= NCommandTot; i++)
            {
                if (!memKeys.ContainsKey(SeqKey(NBlock, NSeq, i)))
                    continue;
                if (!Countdown(memSeq[SeqKey(NBlock, NSeq, i)][8], ref countDown))
                    return enAnswer.AnsNoAnswer;
                Send(memKeys[SeqKey(NBlock, NSeq, i)]);
                NCommand = i;
                sent++;
            }
            return sent > 0 ? enAnswer.AnsComplete : enAnswer.AnsErrorObject;
        }

        public enAnswer ReqReset()
        {
            if (!open)
                return enAnswer.AnsNoAnswer;
            memKey = null;
            memSeq.Clear();
            memKeys.Clear();
            capturedKey = null;
            capturedPar = press1 = press2 = null;
            return enAnswer.AnsComplete;
        }

        #endregion

        #region Simulation

        private bool IsStereo
        {
            get { return ObjectType == (int)_IRManager.eIRObject.tStereoCommand; }
        }

        private static string SeqKey(int block, int seq, int command)
        {
            return block + "/" + seq + "/" + command;
        }

        private void Send(string key)
        {
            Write("Sent " + key);
        }

        /// <summary>Waits for the simulated key press; false when it does not come within TimeOut.</summary>
        private bool WaitForPress()
        {
            int pressAfter = SimulatedLearner.SettingInt("GESTIR_SIM_PRESS", 1);
            int countDown = TimeOut;
            return pressAfter < TimeOut && Countdown(pressAfter, ref countDown);
        }

        /// <summary>
        /// Counts the given seconds down from countDown, raising TimeElapsed for each; false when
        /// aborted.
        /// </summary>
        private bool Countdown(int seconds, ref int countDown)
        {
            int tick = SimulatedLearner.SettingInt("GESTIR_SIM_TICKMS", 1000);
            aborted = false;
            for (int i = 0; i < seconds; i++)
            {
                Thread.Sleep(tick);
                if (aborted)
                    return false;
                if (countDown > 0)
                    countDown--;
                TimeElapsed?.Invoke(ref countDown);
            }
            return true;
        }

        private void Write(string text)
        {
            if (Log)
                Trace.WriteLine("GestIR: " + text);
        }

        #endregion
    }
}
