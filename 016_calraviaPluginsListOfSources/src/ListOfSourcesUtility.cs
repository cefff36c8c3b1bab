/*
 * Runs the list-of-sources plugin: it converts between XML item fragments, entity lists and the
 * ListOfSourcesItem list held in the inherited ItemList, validates them, and opens the editing
 * dialog. The constructor sets the static state (resource manager, logger and localized default
 * description), so a utility must be constructed before anything reads RM or logs. Show hands
 * PrpListOfSources a working copy of ItemList, and only a confirm click copies that list back, so
 * closing without confirming leaves ItemList as it was. Several methods catch exceptions, log them
 * and show a message box instead of rethrowing them.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Reflection;
using System.Resources;
using calravia.common.ResManager;
using calravia.common.Exceptions;
using calravia.common.Logging;

namespace calravia.Plugins.ListOfSources
{
	public class ListOfSourcesUtility : PluginsUtility
	{
		/// <summary>
		/// These must match the ids that ListOfSourcesEntity.ToXml writes for Radio and Aux,
		/// because SetXmlData and IsAudioSource compare against them as strings.
		/// </summary>
		private const string radioID = "17";
		private const string auxID = "16";

        
		/// <summary>
		/// Static and shared with the form, the grid and the validators; it stays null until a
		/// ListOfSourcesUtility is constructed.
		/// </summary>
		private static BTResourceManager _rm = null;
		private static Logger _myLogger = null ;

		/// <summary>
		/// return true se l'id è di CalraVia.Item.Audio.Source.Radio o di CalraVia.Item.Audio.Source.Aux
		/// </summary>
		public static bool IsAudioSource(string id)
		{
			// The comparison is exact text, so an id with surrounding spaces does not match.
			return (id == radioID || id == auxID);
		}
		

		public static BTResourceManager RM
		{
			get {return _rm;}
		}

		/// <summary>
		/// Defaults used by the grid's AddItem and by BuildGraphicalInterface to repair invalid
		/// fields.
		/// </summary>
		public static ListOfSourcesType DefaultType = ListOfSourcesType.Radio;
		public static string DefaultAddressValue = "1";
		public static string DefaultDescr = "";

		public ListOfSourcesUtility(string initialLang, bool textID, int logLevel)
        {
            try
            {
				// Nome del plugin
				PluginName = "ListOfSources";
				// Inizializzzione resource manager
				if (string.IsNullOrEmpty(initialLang))
					initialLang = "it";
				// A null or empty language has already been replaced with "it" above.
				_rm = LanguageManager.InitLanguage(initialLang, Assembly.GetExecutingAssembly(), null );
				_rm.TextID = textID;

				// Overwrites the static empty default with a localized text; each new utility sets
				// it again.
				DefaultDescr= RM.GetString("defaultDescr");
				// Inizializzazione logger
				bool debugFlag = (logLevel > 0) ? true : false;
		
				// Any positive logLevel gives logger level 1, while zero or a negative value gives
				// level 0.
				if ( debugFlag )
				{
					CreateLogFile( 1 ) ;
				}
				else
				{
					CreateLogFile( 0 ) ;
				}
            }
            catch (Exception ex)
            {
				LogException("[ListOfSourcesutility][ListOfSourcesUtility]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

		private void CreateLogFile( int level )
		{
			_myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
		}

		/// <summary>
		/// These helpers forward to the static logger, so they need a constructed utility first.
		/// </summary>
		public static void LogException(string sourceDesc , Exception ex ) 
		{
			_myLogger.LogException(sourceDesc , ex ) ;
		}

		public static void Log( string data )
		{
			_myLogger.Log(data);
		}

		public static void Log( string data , object arg)
		{
			_myLogger.Log(data, arg);
		}

		public static void Log( string data , object arg1, object arg2)
		{
			_myLogger.Log(data, new object[] { arg1, arg2 });
		}

		public static void Log( string data , object[] args)
		{
			_myLogger.Log(data, args);
		}

		/// <summary>
		/// Raised by the grid with its working list; ItemList is rebuilt from copies so that later
		/// grid edits cannot reach it, and then the form and the grid are disposed.
		/// </summary>
		private void ListOfSourcesUtility_ConfirmClicked(ArrayList tmpItemList)
		{
			try
			{
				GivenResponse = Response.Ok;
				ItemList.Clear();
				foreach(ListOfSourcesItem item in tmpItemList)
					ItemList.Add(new ListOfSourcesItem(item.ListOfSourcesEntity));

				PlugForm.Dispose();
				PropertyGrid.Dispose();
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][ListOfSourcesUtility_ConfirmClicked]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		public override void SetValues(ArrayList ListOfSourcesEntityList)
		{
			try
			{
				// An empty list is reported as an error and leaves ItemList untouched.
				if(ListOfSourcesEntityList.Count == 0)
					throw new BTException(RM.GetString("noElementError"));

				// Replaces ItemList with a new list; each entity is copied by the item
				// constructor.
				ItemList = new ArrayList();
				foreach(ListOfSourcesEntity e in ListOfSourcesEntityList)
					ItemList.Add(new ListOfSourcesItem(e));
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][SetValues]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}
		
		public override void SetXmlData(string xmlData)
		{
			ArrayList listOfSourcesEntityList = new ArrayList();
			// A null or empty string returns at once and leaves ItemList unchanged.
			if (string.IsNullOrEmpty(xmlData))
				return;
			XmlDocument document = new XmlDocument();
			// Wrapping in root turns several sibling item elements into one well-formed document,
			// so /root/item matches each of them.
			document.LoadXml(string.Format("<root>{0}</root>", xmlData));
			
			XmlNodeList nodes = document.SelectNodes("/root/item");
			foreach (XmlNode n in nodes)
			{
				ListOfSourcesEntity item = new ListOfSourcesEntity();
				// Each item needs id, where and descr children, because InnerText is read from
				// each SelectSingleNode result; an unrecognised id leaves Type at its default for
				// validation to judge.
				switch (n.SelectSingleNode("id").InnerText)
				{
					case radioID :
						item.Type = ListOfSourcesType.Radio;
						break;
					case auxID :
						item.Type = ListOfSourcesType.Aux;
						break;
				}
				item.AddressValue = n.SelectSingleNode("where").InnerText;
				item.Descr = n.SelectSingleNode("descr").InnerText;
				listOfSourcesEntityList.Add(item);
			}

			// When xmlData holds no items, SetValues shows the noElementError message.
			SetValues(listOfSourcesEntityList);
		}

		public override string GetXmlData()
		{
			// Concatenates ToXml of copies, so the output can be fed back to SetXmlData; an empty
			// ItemList gives an empty string.
			ArrayList listOfSourcesEntityList = GetValues();
			string returnString = string.Empty;
			foreach (ListOfSourcesEntity item in listOfSourcesEntityList)
			{
				returnString += item.ToXml();
			}
			return returnString;
		}

		/// <summary>
		/// Validates a caller's list without touching ItemList, returning one result per entity in
		/// input order; if an exception is caught, the results gathered so far are returned.
		/// </summary>
		public override ArrayList IsValid(ArrayList listOfSourcesEntityList)
		{
			ArrayList listOfSourcesValidationResult = new ArrayList();
			try
			{
				foreach(ListOfSourcesEntity item in listOfSourcesEntityList)
				{
					ListOfSourcesItem tmpItem = new ListOfSourcesItem(item);
					listOfSourcesValidationResult.Add(tmpItem.IsValid());
				}
				return listOfSourcesValidationResult;
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][IsValid]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				return listOfSourcesValidationResult;
			}
		}

		/// <summary>
		/// Same as the overload above, but over the items already in ItemList.
		/// </summary>
		public override ArrayList IsValid()
		{
			ArrayList listOfSourcesValidationResult = new ArrayList();
			try
			{
				foreach(ListOfSourcesItem item in ItemList)
				{
					listOfSourcesValidationResult.Add(item.IsValid());
				}
				return listOfSourcesValidationResult;
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][IsValid]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				return listOfSourcesValidationResult;
			}
		}

		public override ArrayList GetValues()
		{
			// Returns copies, so callers cannot change ItemList's entities through the result.
			ArrayList listOfSourcesEntityList = new ArrayList();
			try
			{
				ListOfSourcesEntity tmpEntity;
				foreach(ListOfSourcesItem item in ItemList)
				{
					tmpEntity = new ListOfSourcesEntity(item.ListOfSourcesEntity);
					listOfSourcesEntityList.Add(tmpEntity);
				}
				return listOfSourcesEntityList;
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][GetValues]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				return listOfSourcesEntityList;
			}
		}

		public override string GetDescription()
		{
			try
			{
				// A null ItemList is replaced with an empty one, so this reports noItem rather
				// than failing.
				if (ItemList == null) ItemList = new ArrayList();
				if(ItemList.Count == 0)
					return RM.GetString("noItem");
				else if(ItemList.Count>1)
					return RM.GetString("numItem", ItemList.Count);
				else
					return RM.GetString("descItem", (((ListOfSourcesItem)ItemList[0]).GetAddressValue()).ToString(), ((ListOfSourcesItem)ItemList[0]).GetDescription(),
						(((ListOfSourcesItem)ItemList[0]).GetType() == ListOfSourcesType.Radio) ? RM.GetString("radio") : RM.GetString("aux"));
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][GetDescription]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				return string.Empty;
			}
		}

		public override int GetNumber()
		{
			// Unlike GetDescription, this does not create ItemList, so SetValues or Show must have
			// run first.
			return ItemList.Count;
		}

		public override void Show()
		{
			try
			{
				if (ItemList == null) ItemList = new ArrayList();
				// PlugForm and ItemManager are created before the grid, whose constructor
				// subscribes to the form's confirm event and the item manager's add and delete
				// events.
				PlugForm = new ListOfSourcesForm();
				ItemManager = new PluginsItemManager();
				PropertyGrid = new PrpListOfSources();
				((PrpListOfSources)PropertyGrid).ConfirmClicked += new PrpListOfSourcesConfirmClickedEventHandler(ListOfSourcesUtility_ConfirmClicked);
				// The confirm handler is attached above, before BuildGraphicalInterface populates
				// the grid; ShowDialog then blocks until the dialog closes.
				BuildGraphicalInterface();
				DrawGraphicalInterface();
				PlugForm.Height = 619; // SMALL
				PlugForm.Text = Label;
				// The window icon comes from the assembly's MainResources resource set.
				ResourceManager resman = new ResourceManager("ListOfSources.MainResources", Assembly.GetExecutingAssembly());
				PlugForm.Icon = (Icon)(resman.GetObject("loudspeaker"));
				PlugForm.ShowDialog();
			}
			catch(Exception ex)
			{
				LogException("[ListOfSourcesutility][Show]", ex );
				if(ex is BTException)
					MessageBox.Show(ex.Message , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				else
					MessageBox.Show(RM.GetString("internalError") , RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		protected override void BuildGraphicalInterface()
		{
			// Counts invalid items, not fields: an item with a bad address and a bad description
			// adds 1.
			int numFoundErrors = 0;
			//Prende ItemList (che potrebbe essere cambiata per cancel) si copia e lavora sulla copia
			ArrayList tmpItemList = new ArrayList();
			foreach(ListOfSourcesItem item in ItemList)
			{
				tmpItemList.Add(new ListOfSourcesItem(item.ListOfSourcesEntity));
			}

			foreach(ListOfSourcesItem item in tmpItemList)
			{
				ListOfSourcesValidationResult vRes = item.IsValid();
				// Repairs each failing field with its default; for example, address 9 becomes 1
				// and a 25-character description becomes DefaultDescr.
				if(!vRes.IsValid)
				{
					// Invalid address
					if(!vRes.IsAddressValueValid)
					{
						Log("[ListOfSOurcesUtility][BuildGraphicalInterface] error: incorrect address");
						// DefaultAddressValue is parsed here, so it must remain an integer string.
						item.SetAddressValue(int.Parse(DefaultAddressValue));
					}
					// Invalid description
					if(!vRes.IsDescrValid)
					{
						Log("[ListOfSOurcesUtility][BuildGraphicalInterface] error: incorrect description");
						item.SetDescritpion(DefaultDescr);
					}
					// Invalid Type
					if(!vRes.IsTypeValid)
					{
						Log("[ListOfSOurcesUtility][BuildGraphicalInterface] error: incorrect type");
						item.SetType(DefaultType);
					}
					numFoundErrors++;
				}
			}
			if(numFoundErrors  > 0)
				MessageBox.Show(RM.GetString("valueError",numFoundErrors.ToString()) , RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			// Label is set before Populate, and Show uses it afterwards as the window title.
			Label = RM.GetString("listOfSources");
			PropertyGrid.Populate(Label, tmpItemList, 0);
		}

		protected override void DrawGraphicalInterface()
		{

			((PluginsForm)PlugForm).DrawFormElement(PropertyGrid, 0, 0, 1);
			((PluginsForm)PlugForm).DrawFormElement(ItemManager, 0, 1, 1);
		}
	}
}
