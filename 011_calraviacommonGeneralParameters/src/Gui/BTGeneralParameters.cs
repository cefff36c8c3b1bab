/*
 * Hosts the general-parameters editor as a user control. InitComponent resets the shared parameter
 * model and unique-value tracker, localizes the header, loads parameter definitions and then saved
 * values from two XML files, and builds a property grid over the model. Edits in the grid raise
 * PGModified, which this control passes on as ProjectModified to its own listeners. Save writes
 * the model back to the configuration file, IsProjectValid checks every parameter's current value,
 * and UnInit detaches the grid handler and clears the shared state. InitComponent has to run
 * before the other public methods, since they rely on the paths, resource manager and model it
 * sets up.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

using calravia.common.GeneralParameters.Gui.PropGrid;
using calravia.common.GeneralParameters.Gui.PropGrid.Events;
using calravia.common.GeneralParameters.src.Gui.PropGrid;
using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Parser;
using calravia.common.GeneralParameters.Utility;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.GeneralParameters.Gui.PropGrid.Validator;
using calravia.common.ResManager;

namespace calravia.common.GeneralParameters.Gui
{
    public partial class BTGeneralParameters : UserControl
    {

        /// <summary>
        /// Custom accessors send subscriptions to the private delegate below, which grid_PGModified
        /// invokes.
        /// </summary>
        public event ProjectModifiedEventHandler ProjectModified
        {
            add { ProjectModifiedEvent += value; }
            remove { ProjectModifiedEvent -= value; }
        }
        private ProjectModifiedEventHandler ProjectModifiedEvent;

        #region CTORS
        public BTGeneralParameters()
        {
            InitializeComponent();
         }

        #endregion

        #region FIELDS and PROPS

        /// <summary>
        /// Both paths are kept from InitComponent; only the configuration path is used again, by
        /// Save and GetXmlConfPath.
        /// </summary>
        private String xmlParametersPath;
        private String xmlConfPath;

        public String GetXmlConfPath()
        {
            return xmlConfPath;
        }
        private PGGeneralParameters grid;

        #endregion

        #region PARAMETERS MANAGEMENT

        /// <summary>
        /// Order matters here. The resource manager is set before Localize and the parsers run.
        /// Defaults are parsed before saved values are read into the same model. The grid is built
        /// only once the model holds both.
        /// </summary>
        public void InitComponent(BTResourceManager rm, String xmlParametersPath, String xmlConfPath, String langCode, Boolean textId, Int32 logLevel)
        {
            this.xmlParametersPath = xmlParametersPath;
            this.xmlConfPath = xmlConfPath;            

            // clear data struct
            UniqueConstraintValidator.Clear();
            // The model and the unique-value tracker are static and shared, so they are reset
            // first to drop anything left from an earlier load.
            Entities.Init();

            // imposta il ResourceManager per l'internazionalizzazione
            Internationalization.Localize.RM = rm;
            // localize dialog captions
            Localize();

            // load default parameters from xml file
            XMLParametersParser.ParseXMLParametersFile(langCode, textId, logLevel, Entities.model, xmlParametersPath, xmlConfPath);

            // load serialized values from xml file
            XMLConfParser.ReadAll(xmlConfPath, Entities.model);
            
            // create and populate grid
            panelGrid.Controls.Clear();
            // Any previous grid is removed from the panel first. The new grid is also stored in
            // the static PGGeneralParameters.pg before the init events run.
            grid = new PGGeneralParameters(Entities.model);
            PGGeneralParameters.pg = grid;
            panelGrid.Controls.Add(grid);
            // execute events
            EventsManager.ExecAllInit(Event.MaxCycle);

            // Subscribing last means ProjectModified listeners are attached only after loading and
            // the init events have finished.
            AssignEventHandler();
        }

        private void AssignEventHandler()
        {
            // property grid modification event
            if (grid != null)
            {
                grid.PGModified += new PropertyGridModifiedEventHandler(grid_PGModified);
            }
        }

        /// <summary>
        /// Passes on the grid's modification notice with this control as sender and null event
        /// data; with no subscribers it does nothing.
        /// </summary>
        private void grid_PGModified()
        {
            // one or more properties were changed. Can be used to know if main dialogbox participating to this genpars is modified or not
            if (ProjectModifiedEvent != null)
            {
                ProjectModifiedEvent(this, null);
            }
        }

        /// <summary>
        /// Removing a newly created delegate works because delegates for the same method and target
        /// compare equal.
        /// </summary>
        private void UnAssignEventHandler()
        {
            if (grid != null)
            {
                grid.PGModified -= new PropertyGridModifiedEventHandler(grid_PGModified);
            }
        }

        /* save parameters to xml file */
        public void Save()
        {
            XMLConfParser.SaveAll(xmlConfPath, Entities.model);
        }
        #endregion


        // visualizza tutti i parametri ricavati dal conf.xml
        private void button1_Click(object sender, EventArgs e)
        {
            // Lists every parameter as "Id - Value" in the hashtable's own enumeration order,
            // which is not sorted.
            Hashtable htable = Entities.model.HParameter;
            System.Collections.IEnumerator myEnumerator = htable.Keys.GetEnumerator();
            StringBuilder sb = new StringBuilder();

            while (myEnumerator.MoveNext())
            {
                Parameter p = (Parameter)htable[myEnumerator.Current.ToString()];
                sb.AppendLine(p.Id.ToString() + " - " + p.Value.ToString());
            }
            MessageBox.Show(sb.ToString());
        }

        private void button2_Click(object sender, EventArgs e)
        {
            Save();
        }

        /// <summary>
        /// After this the grid no longer raises ProjectModified through this control, and the
        /// shared model and unique tracker are emptied.
        /// </summary>
        public void UnInit()
        {
            UnAssignEventHandler();
            // clear data struct
            UniqueConstraintValidator.Clear();
            Entities.ClearAll();            
        }

        /// <summary>
        /// Checks every parameter in the model and collects messages rather than stopping at the
        /// first one. A blank mandatory value, a type failure and a regex failure each add one
        /// message, so one parameter can add up to three. The unique constraint is not checked
        /// here. Returns true only when the list ends up empty.
        /// </summary>
        public Boolean IsProjectValid(Boolean showMsg, out System.Collections.Generic.List<String> projectErrors)
        {
            projectErrors = new System.Collections.Generic.List<String>();
            String errMsg;
                      
            foreach (Parameter p in Entities.model.HParameter.Values)
            {
                if (p.Mandatory && p.Value.Trim().Equals(""))
                {
                    projectErrors.Add(Internationalization.Localize.RM.GetString("err.parameter.mandatory", Internationalization.Localize.RM.GetString(p.Tag)));
                }
                errMsg = "";
                if (!ParameterValidator.CheckType(p, p.Value, out errMsg))
                {
                    projectErrors.Add(errMsg);
                }
                errMsg = "";
                if (!ParameterValidator.CheckRegExp(p, p.Value, out errMsg))
                {
                    projectErrors.Add(errMsg);
                }

            }
            return projectErrors.Count > 0 ? false : true;
        }

        /// <summary>
        /// Reads both captions from the shared resource manager, which must already be set.
        /// </summary>
        public void Localize()
        {
            labelInfo.Text = Internationalization.Localize.RM.GetString("bt.genPars.mainCaption");
            labelSubInfo.Text = Internationalization.Localize.RM.GetString("bt.genPars.subCaption");
        }
    }

}
