/*
 * Entry point of the time plugin: it loads the localized resources, keeps the list of time items,
 * and opens an editing dialog. The constructor must run first, because it fills the static
 * resource manager and logger that the parser, form and grid all use. SetValues turns seconds
 * strings into items, and GetValues and IsValid read them back. Show copies the items into a
 * temporary list that the grid edits, and on confirm that list is copied back into ItemList.
 * Failures are logged and reported in a message box instead of being thrown to the caller.
 */
using System;
using System.IO;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Resources;
using System.Reflection;
using calravia.common.Logging;
using calravia.common.ResManager;

namespace calravia.Plugins.CondTime
{

    public class CondTimeUtility : PluginsUtility
    {

        #region | Variables |

        // Objects
        private static BTResourceManager _rm;
        /// <summary>
        /// Static, so every instance shares the logger and resources created by the most recent
        /// constructor call.
        /// </summary>
        private static Logger _myLogger;

        #endregion

        #region | Constructor |

        public CondTimeUtility(string initialLang, bool textID, int logLevel)
        {
            try
            {
                //Setting base member
                PluginName = "CondTime";

                // An empty or null language falls back to "it".
                if (string.IsNullOrEmpty(initialLang))
                    initialLang = "it";

                _rm = LanguageManager.InitLanguage(initialLang, System.Reflection.Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;

                #region | Create Log File |

                // Any positive log level becomes logger level 1, and zero or below becomes level
                // 0.
                bool logFlag = (logLevel > 0);

                //Create log file
                if (logFlag)
                    this.CreateLogFile(1);
                else
                    this.CreateLogFile(0);

                #endregion
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][CondTimeUtility]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        #endregion

        #region | Property |

        internal static BTResourceManager RM
        {
            get { return _rm; }
        }

        #endregion

        #region | Logging Method |

        private void CreateLogFile(int level)
        {
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        public static void Log(string data)
        {
            _myLogger.Log(data);
        }

        public static void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }

        public static void Log(string data, object arg1, object arg2)
        {
            _myLogger.Log(data, new object[] { arg1, arg2 });
        }

        public static void Log(string data, object[] args)
        {
            _myLogger.Log(data, args);
        }

        #endregion

        #region | Plugins Logic |

        #region | Method |

        #region | Event Behavior |

        /// <summary>
        /// Runs when the grid reports confirm. It rebuilds ItemList from copies of the edited
        /// items, so the committed list does not share parser objects with the grid's list, and
        /// then disposes the dialog and the grid.
        /// </summary>
        private void CondTimeUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                ItemList.Clear();
                foreach (CondTimeItem item in tmpItemList)
                    ItemList.Add(new CondTimeItem(new CondTimeParser(item.ValueParser)));
                PlugForm.Dispose();
                ((Component)PropertyGrid).Dispose();
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][CondTimeUtility_ConfirmClicked]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion

        #region | Plugin Management |

        public override void SetValues(ArrayList valuesArray)
        {
            try
            {
                // An empty input raises a BTException that is caught below and shown to the user;
                // ItemList is left unchanged because the throw comes before it is replaced.
                if (valuesArray.Count == 0) throw new calravia.common.Exceptions.BTException(RM.GetString("noElementError"));

                #region | Refresh ItemList  |
                // A new list replaces the old one. If an element is not a string, the cast fails
                // partway and the list keeps only the items built before it.
                ItemList = new ArrayList();
                foreach (string value in valuesArray)
                    ItemList.Add(new CondTimeItem(new CondTimeParser(value)));
                #endregion
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][SetValues]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Checks candidate seconds strings without storing them, returning one bool per input in
        /// the same order. On an exception it returns the results gathered so far.
        /// </summary>
        public override ArrayList IsValid(ArrayList valueArray)
        {
            ArrayList valid = new ArrayList();

            try
            {
                foreach (string value in valueArray)
                    valid.Add(new CondTimeParser(value).IsValid);

                return valid;
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][IsValid]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return valid;
            }
        }

        /// <summary>
        /// Same check as above, but over the stored items' parsers.
        /// </summary>
        public override ArrayList IsValid()
        {
            ArrayList valid = new ArrayList();

            try
            {
                foreach (CondTimeItem ctItem in ItemList)
                    valid.Add(ctItem.ValueParser.IsValid);

                return valid;
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][IsValid]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return valid;
            }
        }

        /// <summary>
        /// Returns null rather than an empty list when no items exist. Otherwise it returns one
        /// seconds string per item; an item built from unparseable input reports "0".
        /// </summary>
        public override ArrayList GetValues()
        {
            if (ItemList == null) ItemList = new ArrayList();
            if (ItemList.Count == 0) return null;

            ArrayList argList = new ArrayList();
            try
            {
                foreach (CondTimeItem ctItem in ItemList)
                    argList.Add(ctItem.ValueParser.GetStrValue);

                return argList;
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][GetValues]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return argList;

            }
        }

        /// <summary>
        /// Only the first item is described, as "HH:mm:ss" or the localized invalid text.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (ItemList == null) ItemList = new ArrayList();
                if (ItemList.Count == 0)
                    return  RM.GetString("noItem");

                return  (ItemList[0] as CondTimeItem).ValueParser.GetDescription();
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][GetDescription]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return string.Empty;
            }
        }

        public override int GetNumber()
        {
            return ItemList.Count;
        }

        /// <summary>
        /// Builds and opens the modal editor. The form is created before the grid, whose
        /// constructor reads PluginsUtility.GetForm. The grid must be populated before it is drawn
        /// into the form, and ShowDialog blocks until the window closes.
        /// </summary>
        public override void Show()
        {
            try
            {
                if (ItemList == null) ItemList = new ArrayList();

                // Instance Plugin Window
                PlugForm = new CondTimeForm();
                ItemManager = new PluginsItemManager();
                PropertyGrid = new PrpCondTime();

                ((PrpCondTime)PropertyGrid).ConfirmClicked += CondTimeUtility_ConfirmClicked;

                // Populate Plugin PropertyGrid
                this.BuildGraphicalInterface();
                // Draw Graphical elements into Plugin Window
                this.DrawGraphicalInterface();

                // Refresh Plugin Window
                PlugForm.Height = 282;
                PlugForm.Text = Label;
                // The window icon is the "clock" entry of the assembly's embedded resources.
                ResourceManager resourceManager = new ResourceManager("CondTime.MainResources",
                                Assembly.GetExecutingAssembly());
                PlugForm.Icon = (System.Drawing.Icon)resourceManager.GetObject("clock");
                PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeutility][Show]", ex);

                if (ex is calravia.common.Exceptions.BTException) MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else  MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// Edits a deep copy of the items so that cancelling leaves ItemList untouched. Only the
        /// first item is shown, so it is forced to a valid value.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            //Create local istance of the item to perform correction
            ArrayList tmpItemList = new ArrayList();
            foreach (CondTimeItem cItem in ItemList)
                tmpItemList.Add(new CondTimeItem(new CondTimeParser(cItem.ValueParser)));

            // Current time formatted as a padded string, passed through GetSecondsValue so it can
            // feed the seconds constructor. For example, 14:03:09 becomes "50589".
            string defaultTime = string.Format("{0}:{1}:{2}", DateTime.Now.Hour.ToString().PadLeft(2, '0'), DateTime.Now.Minute.ToString().PadLeft(2, '0'), DateTime.Now.Second.ToString().PadLeft(2, '0'));
            // An empty list gets one item set to the current time, so the grid always has element
            // 0 to show.
            if (tmpItemList.Count == 0)
            {
                tmpItemList.Add(new CondTimeItem(new CondTimeParser(CondTimeParser.GetSecondsValue(defaultTime))));
            }

            if (!(tmpItemList[0] as CondTimeItem).ValueParser.IsValid)
            {
                (tmpItemList[0] as CondTimeItem).ValueParser = new CondTimeParser(CondTimeParser.GetSecondsValue(defaultTime));
            }

            // Label is set here and also used by Show as the window title, so this must run before
            // the title is set.
            Label = RM.GetString("condTime");

            (PropertyGrid as PrpCondTime).Populate(Label, tmpItemList, 0);
        }

        protected override void DrawGraphicalInterface()
        {
            ((PluginsForm)PlugForm).DrawFormElement((IPluginsFormElement)PropertyGrid, 0, 0, 2);
        }

        #region | NOT IMPLEMENTED |

        public override void SetXmlData(string xmlData)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override string GetXmlData()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        #endregion


        #endregion

        #endregion

        #endregion
    }
}
