/*
 * Shows project state in three keyed status bar panels: "validity" gets a valid or invalid icon
 * and the first error as tooltip, "filestatus" gets a saved, not-saved or modified icon, and
 * "filename" shows the project name with a trailing "*" while modified. UpdateStatusBar stores the
 * last status and name, so RefreshStatusBar can replay them. Icons are taken by index from the
 * shared image list, so that list must hold at least five images in the order used here.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using Janus.Windows.UI.StatusBar;

namespace calravia.TiIntMM.Managers
{
    internal class StatusbarManager
    {
        #region Private Vars

        private UIStatusBar uiStatusBar;
        private ImageList imageListGeneric;
        private string _args;
        private System.Timers.Timer myTimer = new System.Timers.Timer();
        private ProjectFileManager.FileStatus currentPrjFileStatus = ProjectFileManager.FileStatus.notSaved;
        private ProjectFileManager.FileStatus _prjFileStatus = ProjectFileManager.FileStatus.notSaved;

        private delegate void SafeUpdateProgBar();

        #endregion

        #region Public Routine

        public StatusbarManager(UIStatusBar uiStatusBarIn, ImageList imgList)
        {
            this.uiStatusBar = uiStatusBarIn;
            this.imageListGeneric = imgList;
            // Reset widgets
            SetPrjValidity(true, null);
            UpdateStatusBar(ProjectFileManager.FileStatus.notSaved, null);
            this.uiStatusBar.ShowToolTips = true; //SET TOOLTIPS
        }

        public void SetPrjValidity(bool prjValid)
        {
            SetPrjValidity(prjValid, null);
        }

        public void SetPrjValidity(bool prjValid, List<string> errors)
        {
            // (Re)Set previous tooltip
            uiStatusBar.Panels["validity"].ToolTipText = null;
            if (prjValid)
            {
                uiStatusBar.Panels["validity"].Image = (Image)imageListGeneric.Images[1];
            }
            else
            {
                //Prelevo le prime XXX righe dell'errore, altrimenti esce letteralmente dal monitor
                if (errors != null && errors.Count > 0)
                {
                    uiStatusBar.Panels["validity"].ToolTipText = errors[0];
                }
                uiStatusBar.Panels["validity"].Image = (Image)imageListGeneric.Images[0];
            }
        }

        /// <summary>
        /// FileStatus is tested as bit flags. With modified set, the name gets "*" and the modified
        /// icon, and args is stored but not shown until a later call without modified. Otherwise
        /// any "*" is removed and the saved or not-saved icon is set.
        /// </summary>
        public void UpdateStatusBar(ProjectFileManager.FileStatus prjFileStatus, string args)
        {
            _prjFileStatus = prjFileStatus;
            _args = args;
            if ((prjFileStatus & ProjectFileManager.FileStatus.modified) == ProjectFileManager.FileStatus.modified)
            {
                SetFileNameModified();
                SetFileStatusModified();
                return;
            }
            ResetFileNameModified();
            SetFileStatus(prjFileStatus);
            if (args != null)
            {
                SetPrjFileName(args);
            }
        }

        internal void RefreshStatusBar()
        {
            UpdateStatusBar(_prjFileStatus, _args);
        }

        public void SetPrjFileName(string prjFileName)
        {
            // Null or empty names leave the previous text in place.
            if (string.IsNullOrEmpty(prjFileName)) return;

            uiStatusBar.Panels["filename"].Text = prjFileName;

        }

        #endregion

        #region Private Routine

        /// <summary>
        /// Remembers the status for ResetFileStatusModified. notSaved is tested first, so it wins
        /// if both flags are set; with neither flag the icon stays unchanged.
        /// </summary>
        private void SetFileStatus(ProjectFileManager.FileStatus status)
        {
            currentPrjFileStatus = status;
            if ((status & ProjectFileManager.FileStatus.notSaved) == ProjectFileManager.FileStatus.notSaved)
            {
                uiStatusBar.Panels["filestatus"].Image = (Image)imageListGeneric.Images[2];
            }
            else if ((status & ProjectFileManager.FileStatus.saved) == ProjectFileManager.FileStatus.saved)
            {
                uiStatusBar.Panels["filestatus"].Image = (Image)imageListGeneric.Images[3];
            }
        }

        private void SetFileStatusModified()
        {
            uiStatusBar.Panels["filestatus"].Image = (Image)imageListGeneric.Images[4];
        }

        private void ResetFileStatusModified()
        {
            SetFileStatus(currentPrjFileStatus);
        }

        private void SetFileNameModified()
        {
            string text = uiStatusBar.Panels["filename"].Text;
            // Guards against appending a second "*" on repeated modified updates, e.g. "a.prj*"
            // stays as it is.
            if (text.EndsWith("*")) return;

            uiStatusBar.Panels["filename"].Text = string.Format("{0}*", text);
        }

        private void ResetFileNameModified()
        {
            string text = uiStatusBar.Panels["filename"].Text;
            if (text.EndsWith("*"))
            {
                // TrimEnd removes every trailing "*", not just one.
                uiStatusBar.Panels["filename"].Text = text.TrimEnd('*');
            }
        }

        #endregion

        internal void StartWait()
        {
        }

        internal void EndWait()
        {
        }
    }
}
