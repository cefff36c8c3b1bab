using System;
using System.Collections.Generic;
using calravia.common.Exceptions;
using calravia.TiIntMM.IRManagement.Internationalization;
using calravia.TiIntMM.IRManagement.Model;
using calravia.TiIntMM.IRManagement.Service;
using calravia.TiIntMM.Managers;
using Microsoft.VisualBasic;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR commands step: the IR catalogue library's control in its IR-read mode, holding the
    /// project's commands as its selection; the commands selected become the project's when the
    /// step is left forward (GetIrCommandSelected).
    /// </summary>
    class IRGestComponent : IRStepComponent
    {
        /// <summary>
        /// Folder of the catalogue the configurator works on (under the common application data).
        /// </summary>
        private const string CatalogueFolder = "TiIntMM";

        /// <summary>
        /// The IR catalogue library's control hosted by the step; the controller asks it for the
        /// commands selected.
        /// </summary>
        public static GestIRlib.frmMain GestIrForm;

        public IRGestComponent()
        {
            GestIrForm = new GestIRlib.frmMain();
            GestIrForm.OperatingMode = GestIRlib.frmMain.enModeType.IRRead;
            GestIrForm.FolderName = CatalogueFolder;
            GestIrForm.FolderBckDB = "system";
            GestIrForm.UICulture = GenericUtility.Lang;
            // One PIC code per command: no more commands than codes.
            GestIrForm.MaxCommandSelected = IRHeaderConverter.ht.Count.ToString();
            GestIrForm.Dock = System.Windows.Forms.DockStyle.Fill;
            GestIrForm.Load += new EventHandler(GestIrForm_Load);
            GestIrForm.OnIrCmdSelected += new GestIRlib.frmMain.OnIrCmdSelectedEventHandler(GestIrForm_OnIrCmdSelected);
            this.Controls.Add(GestIrForm);
        }

        /// <summary>
        /// After the library has opened its catalogue: the project's commands are its selection.
        /// </summary>
        private void GestIrForm_Load(object sender, EventArgs e)
        {
            try
            {
                Collection selection = new Collection();
                foreach (IRCommandFull cmd in _data.Commands)
                    selection.Add(IRCommandConverter.IRCommandFull2GestIRCommand(cmd));
                GestIrForm.SetIrCommandSelected(selection);
            }
            catch (Exception)
            {
                ShowError(ErrorCodesManager.GetErrorMessage(new BTException((int)ErrorCodes.unableToSetGestIRCommands), Localize.RM));
            }
        }

        /// <summary>
        /// The commands selected in the catalogue, numbered from 1 in their order, become the
        /// project's; a command already in the project keeps its exit, and the sequences follow
        /// the new numbers.
        /// </summary>
        private void GestIrForm_OnIrCmdSelected(Collection IRCmdCollection)
        {
            List<IRCommandFull> commands = new List<IRCommandFull>();
            bool changed = IRCmdCollection.Count != _data.Commands.Count;
            foreach (GestIRlib.IRCommand gestIrCmd in IRCmdCollection)
            {
                IRCommandFull cmd = IRCommandConverter.GestIRCommandToIRCommand(gestIrCmd, commands.Count + 1);
                IRCommandFull old = _data.GetCommand(cmd.ClId);
                if (old != null)
                    cmd.Exit = old.Exit;
                if (old == null || old.Id != cmd.Id)
                    changed = true;
                commands.Add(cmd);
            }
            if (!changed)
                return;

            _data.Commands.Clear();
            _data.Commands.AddRange(commands);
            foreach (Sequence seq in _data.Sequences)
            {
                foreach (IRCommandSequence step in seq.Commands)
                {
                    IRCommandFull cmd = _data.GetCommand(step.ClId);
                    if (cmd != null)
                        step.Id = cmd.Id;
                }
            }
            OnModified();
        }

        protected override void CheckStep(List<String> errors)
        {
            if (_data.Commands.Count > IRHeaderConverter.ht.Count)
                errors.Add(S("ir.gui.IRManager.nrOfIRCmdMax", IRHeaderConverter.ht.Count));
        }
    }
}
