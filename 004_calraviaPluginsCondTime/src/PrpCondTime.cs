/*
 * Property grid for the time plugin, showing a single DateTime property in HH:mm:ss format for the
 * first item of a temporary item list. Populate stores that list and builds the rows; each edit
 * replaces item 0's parser with one built from the displayed text. When the hosting form reports
 * confirm, the same list is raised through ConfirmClicked to CondTimeUtility. The list must be set
 * by Populate before an edit or a confirm reaches it.
 */
#region Using directives


using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;
using VisualHint.SmartPropertyGrid;


#endregion

namespace calravia.Plugins.CondTime
{
    public class PrpCondTime : TiPropertyGrid
    {


        #region Variables

        #region Events

        public event PrpConfirmClickedEventHandler ConfirmClicked;

        #endregion

        /// <summary>
        /// The list being edited. It belongs to the caller of Populate and is changed in place by
        /// OnPropertyChanged.
        /// </summary>
        private ArrayList _tmpItemList;

        #endregion

        #region Constructors

        /// <summary>
        /// Hooks the confirm event of the form returned by PluginsUtility.GetForm, so that form has
        /// to exist before the grid is built.
        /// </summary>
        internal PrpCondTime()
        {
            ((PluginsForm)PluginsUtility.GetForm).ConfirmClicked += GetForm_ConfirmClicked;

            #region | ImgResourceManager Init |

            ImgResourceManager = new ResourceManager("CondTime.MainResources",
                                                       System.Reflection.Assembly.GetExecutingAssembly());


            #endregion

            #region | ImageListValues Init |

            // One image list holding the clock icon. Index 0 of it is given to the root category
            // row.
            ImageListValues = new ImageList[1];
            for (int i = 0; i < ImageListValues.Length; i++)
            {
                ImageListValues[i] = new ImageList();
            }

            #endregion

            FillValuesIcons((Icon)ImgResourceManager.GetObject("clock"), 0, 1);

            ImageList = ImageListValues[0];
        }

        private void GetForm_ConfirmClicked()
        {
            // Passes the same list object the grid edited, so the subscriber sees every change
            // made in the dialog.
            ConfirmClicked(_tmpItemList);
        }

        #endregion

        #region Methods

        #region | Populate |

        /// <summary>
        /// Populate PluginsPropertyGrid
        /// </summary>
        /// <param name="focusIndex">Element in focus</param>
        public override void RePopulate(int focusIndex)
        {
            // Resetting Id and clearing the grid makes the rebuilt rows get the same ids, 0 for
            // the root and 1 for the clock.
            Id = 0;
            Clear();
            // The item list is passed as null, so the existing list is kept and element 0 of it
            // supplies the value.
            Populate(null, null, focusIndex);

        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        {

        }

        /// <summary>
        /// Populate PluginsPropertyGrid
        /// </summary>
        /// <param name="label">Label</param>
        /// <param name="tmpPluginsItemList">Temporany plugins Item list</param>
        /// <param name="focusIndex">Element in focus</param>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                // A null label or list keeps the values from the previous call, which RePopulate
                // relies on.
                if (label != null) { Label = label; }

                if (tmpPluginsItemList != null)
                {
                    _tmpItemList = tmpPluginsItemList;
                }

                #region | Generate PropertyGrid |

                PropertyEnumerator subProp;

                RootEnum = AppendRootCategory(Id++, Label);
                RootEnum.Property.ImageIndex = 0;
                RootEnum.Property.Comment = CondTimeUtility.RM.GetString("condTimeDesc");

                // Reads item 0's DateTime. BuildGraphicalInterface makes sure that item is valid
                // before calling this, so a default DateTime is never shown.
                subProp = AppendManagedProperty(RootEnum, Id++,
                            CondTimeUtility.RM.GetString("clock"),
                            typeof(DateTime),
                            ((CondTimeItem)_tmpItemList[0]).ValueParser.Value,
                            CondTimeUtility.RM.GetString("clockDesc"));
                subProp.Property.Tag = "OK";
                subProp.Property.Feel = GetRegisteredFeel("datetime");
                // Shows only the time part of the DateTime.
                subProp.Property.Look = new PropertyDateTimeLook("HH:mm:ss");

                #endregion
            }
            catch (Exception e)
            {
                CondTimeUtility.LogException("[PrpCondTime][Populate]", e);

                if (e is calravia.common.Exceptions.BTException) throw;
                else throw new calravia.common.Exceptions.BTException(CondTimeUtility.RM.GetString("cantGeneratePlugin"), e);
            }
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        {
            Populate(label, tmpPluginsItemList, focusIndex);
        }

        #endregion

        /// <summary>
        /// Property changed event execute
        /// </summary>
        /// <param name="e">Target property event arguments</param>
        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);

                // Only one editable property exists, so any change is taken as the new clock
                // value. For example, "01:02:05" becomes "3725" and then a new parser. Unparseable
                // text gives "0", which is midnight and still valid.
                var strNewValue = ((PropertyEventArgs)e).PropertyEnum.Property.Value.DisplayString.Trim();
                ((CondTimeItem)_tmpItemList[0]).ValueParser = new CondTimeParser(CondTimeParser.GetSecondsValue(strNewValue));
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[PrpCondTime][OnPropertyChanged]", ex);

                // Errors are rethrown as BTException, wrapping non-BTException ones with the
                // localized "cantGeneratePlugin" message.
                if (ex is calravia.common.Exceptions.BTException) throw;
                else throw new calravia.common.Exceptions.BTException(CondTimeUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        #endregion
    }
}
