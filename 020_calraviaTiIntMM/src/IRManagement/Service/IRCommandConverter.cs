/*
 * Converts commands between the full IR command model, the lighter sequence step and the GestIRlib
 * command. Each conversion copies fields one by one and checks none of them.
 */
using System;
using calravia.TiIntMM.IRManagement.Model;
using GestIRlib;

namespace calravia.TiIntMM.IRManagement.Service
{
    class IRCommandConverter
    {
        /// <summary>
        /// Only Id, Name and ClId go into the sequence step, and Delay starts at 0; the signal
        /// fields are not copied.
        /// </summary>
        public static IRCommandSequence IRCommandFull2IRCommandSequence(IRCommandFull cmd)
        {
            IRCommandSequence irCmd = new IRCommandSequence();
            irCmd.Delay = 0;
            irCmd.Id = cmd.Id;
            irCmd.Name = cmd.Name;
            irCmd.ClId = cmd.ClId;

            return irCmd;
        }

        /// <summary>
        /// Copies every signal field, including header, data, type, duty and frequency, but leaves
        /// Id out of the copy.
        /// </summary>
        public static IRCommand IRCommandFull2GestIRCommand(IRCommandFull cmd)
        { 
            IRCommand irGestCmd = new IRCommand();
            irGestCmd.CLID = cmd.ClId;
            irGestCmd.Brand = cmd.Brand;
            irGestCmd.Model = cmd.Model;
            irGestCmd.Name = cmd.Name;
            irGestCmd.Herader = cmd.Header_Standard;
            irGestCmd.Data = cmd.Data;
            irGestCmd.Typology = cmd.Type;
            irGestCmd.Duty = cmd.Duty;
			irGestCmd.Freq = cmd.Frequency;

            return irGestCmd;
        }

        /// <summary>
        /// Mirror of the conversion above. The library command carries no id here, so the caller
        /// supplies one; a round trip keeps every field and replaces Id with idToAssign.
        /// </summary>
        public static IRCommandFull GestIRCommandToIRCommand(IRCommand gestIrCmd, int idToAssign)
        {
            IRCommandFull irCmd = new IRCommandFull();
            irCmd.Id = idToAssign;
            irCmd.ClId = gestIrCmd.CLID;
            irCmd.Brand = gestIrCmd.Brand;
            irCmd.Model = gestIrCmd.Model;
            irCmd.Name = gestIrCmd.Name;
            irCmd.Header_Standard = gestIrCmd.Herader;
            irCmd.Data = gestIrCmd.Data;
            irCmd.Type = gestIrCmd.Typology;
            irCmd.Duty = gestIrCmd.Duty;
            irCmd.Frequency = gestIrCmd.Freq;

            return irCmd;
        }
    }
}
