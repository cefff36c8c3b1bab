using System;
using System.Collections;
using System.Windows.Forms;
using calravia.common.ResManager;
using calravia.common.Logging;
using calravia.common.Exceptions;

namespace calravia.Plugins.IPAddress
{
    /// <summary>
    /// __IPAddress__ plugin class
    /// </summary>
    // PluginsUtility is an abstract class that defines 
    // the methods that a plugin must define in order to reach a communication
    // between installation editor and plugin

    public class IPAddressUtility : PluginsUtility
    {
        /// <summary>
        /// This value is read on every BuildGraphicalInterface call, so changing it affects the
        /// next Show.
        /// </summary>
        public string _defaultValue;
        /// <summary>
        /// These fields are static, so every instance shares the last language manager and logger
        /// created by any constructor.
        /// </summary>
        private static BTResourceManager _rm;
        private static Logger _myLogger;
        private readonly IPType _ipType;
        private IPAddressForm PlugForm;

        // To use this constructor plugin must read its parameter "init" <br>
        // Constructor should be called once 
        /// <summary>
        /// Plugin constructor
        /// </summary>
        public IPAddressUtility(string initialLang, bool textID, int logLevel, int ipType, string defaultValue)
        {
            try
            {
                //si inserisce il nome del plugin 
                PluginName = "IPAddress";

                //creazione file di log
                bool logEnable = logLevel > 0;
                if (logEnable)
                {
                    // The logger is created first so that the catch below can log anything thrown
                    // later in the constructor. Any logLevel above zero becomes level 1; zero or a
                    // negative value becomes 0. For example, 5 gives 1 and -3 gives 0.
                    CreateLogFile(1);
                }
                else
                {
                    CreateLogFile(0);
                }

                // Enum.Parse on a numeric string accepts any integer, even one that matches no
                // IPType member, so this line never rejects an ipType value.
                _ipType = (IPType)Enum.Parse(typeof(IPType), ipType.ToString());

                _defaultValue = defaultValue;

                // A null or empty language falls back to "it".
                if (String.IsNullOrEmpty(initialLang))
                    initialLang = "it";

                //viene inserita la lingua del plugin 
                _rm = LanguageManager.InitLanguage(initialLang, System.Reflection.Assembly.GetExecutingAssembly(), null);


                // viene impostata la modalità del plugin (ID o parola in chiaro)
                _rm.TextID = textID;
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][IPAddressUtility]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

            }
        }

        internal static BTResourceManager RM
        {
            get { return _rm; }
        }

        internal IPType GetIPType
        {
            get { return _ipType; }
        }


        //metodo di inizializzazione del file di log 
        void CreateLogFile(int level)
        {
            // The log is placed in the executable's folder and named after PluginName, so
            // PluginName must be set before this runs, as the constructor does.
            _myLogger = new Logger(System.IO.Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        /// <summary>
        /// Logs an exception.
        /// </summary>
        /// <param name="sourceDesc">Source description including method name, between square brackets.</param>
        /// <param name="ex">Thrown exception.</param>
        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        /// <summary>
        /// Logs a simple string message
        /// </summary>
        /// <param name="data">String to log</param>
        public static void Log(string data)
        {
            _myLogger.Log(data);
        }

        /// <summary>
        /// Logs a formatted string message
        /// </summary>
        /// <param name="data">Format string</param>
        /// <param name="arg">Object to be inserted</param>
        public static void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }

        /// <summary>
        /// Logs a formatted string message
        /// </summary>
        /// <param name="data">Format string</param>
        /// <param name="arg1">First object to be inserted</param>
        /// <param name="arg2">Second object to be inserted</param>
        public static void Log(string data, object arg1, object arg2)
        {
            _myLogger.Log(data, new object[] { arg1, arg2 });
        }

        /// <summary>
        /// Logs a formatted string message
        /// </summary>
        /// <param name="data">Format string</param>
        /// <param name="args">Objects to be inserted</param>
        public static void Log(string data, object[] args)
        {
            _myLogger.Log(data, args);
        }

        void IPAddressUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                // Setting CONFIRM and refilling ItemList before Close means both are in place when
                // ShowDialog returns in Show.
                GivenResponse = Response.CONFIRM;
                // ItemList is cleared and refilled, so its entries are replaced rather than
                // appended. Each entry gets a new item and parser built from the form's parser.
                ItemList.Clear();
                foreach (IPAddressItem to in tmpItemList)
                    ItemList.Add(new IPAddressItem(new IPAddressParser(to.ValueParser)));

                PlugForm.Close();
            }
            catch (Exception ex)
            {
                LogException("[IPAddresstility][IPAddressUtility_ConfirmClicked]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// set values from list of string in resources format
        /// </summary>
        /// <param name="valuesArray"></param>
        public override void SetValues(ArrayList valuesArray)
        {
            try
            {
                // The list is replaced. If a parse throws partway through, ItemList keeps only the
                // items parsed before the failure.
                ItemList = new ArrayList();
                foreach (string item in valuesArray)
                {
                    ItemList.Add(new IPAddressItem(new IPAddressParser(item, GetIPType)));
                }
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][SetValues]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }


        //overridable
        /// <summary>
        /// Checks if values setted are valid.
        /// </summary>
        /// <param name="valueArray">Values to be checked</param>
        /// <returns>true if value is valid</returns>
        public override ArrayList IsValid(ArrayList valueArray)
        {
            // The result holds one flag per input, in input order. If an exception occurs, the
            // partial list is returned, so it can be shorter than the input.
            ArrayList bArray = new ArrayList();
            try
            {
                foreach (string item in valueArray)
                    bArray.Add(new IPAddressParser(item, GetIPType).IsValid);
                return bArray;
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][IsValid]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return bArray;
            }
        }

        /// <summary>
        /// Checks if values setted are valid
        /// </summary>
        /// <returns>true if value is valid</returns>
        public override ArrayList IsValid()
        {
            if (ItemList == null)
                ItemList = new ArrayList();

            ArrayList bArray = new ArrayList();
            try
            {
                // An empty list counts as an error. The "noItem" message is shown and an empty
                // array is returned.
                if (ItemList.Count == 0)
                {
                    throw new BTException(RM.GetString("noItem"));
                }
                foreach (IPAddressItem item in ItemList)
                {
                    bArray.Add(item.ValueParser.IsValid);
                }
                return bArray;
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][IsValid]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return bArray;
            }
        }

        /// <summary>
        /// Gets current settings as list of string in resources format
        /// </summary>
        public override ArrayList GetValues()
        {
            ArrayList valueArray = new ArrayList();

            try
            {
                if (ItemList == null)
                    ItemList = new ArrayList();
                if (ItemList.Count == 0)
                {
                    // An empty list returns null, not an empty ArrayList. If an exception occurs,
                    // the values gathered so far are returned instead.
                    return null;
                }

                foreach (IPAddressItem item in ItemList)
                {
                    valueArray.Add(item.ValueParser.Value);
                }
                return valueArray;
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][GetValues]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return valueArray;
            }
        }

        /// <summary>
        /// Gets a textual description of current settings
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (ItemList == null)
                    ItemList = new ArrayList();
                if (ItemList.Count == 0)
                    return RM.GetString("noItem");

                //GET DESCRIPTION RESTITUISCE IL PRIMO ITEM DELLA ITEMLIST
                return ((IPAddressItem)ItemList[0]).ValueParser.GetDescription();
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][GetDescription]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                // After an error has been shown, the description is empty.
                return string.Empty;
            }
        }
        /// <summary>
        /// Get number of items setted
        /// </summary>
        /// <returns>Number of items setted</returns>
        public override int GetNumber()
        {
            return ItemList.Count;
        }

        /// <summary>
        /// Shows a form
        /// </summary>
        public override void Show()
        {
            try
            {
                // The response defaults to CANCEL, so closing the dialog any way other than
                // confirming leaves it at CANCEL.
                GivenResponse = Response.CANCEL;

                if (ItemList == null)
                    ItemList = new ArrayList();

                // Each call builds a new form and subscribes the handler only on that form.
                PlugForm = new IPAddressForm(_ipType);
                PlugForm.ConfirmClicked += new ConfirmClickedEventHandler(IPAddressUtility_ConfirmClicked);

                // This must run before the title is set, because it is what assigns Label.
                BuildGraphicalInterface();
                PlugForm.Text = Label;

                PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                LogException("[IPAddressUtility][Show]", ex);

                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }




        //method that contains the building of graphical interface
        ////metodo che costruisce gli argomenti per il Populate
        protected override void BuildGraphicalInterface()
        {
            // Invalid items are replaced with the default only in the list passed to the form.
            // ItemList keeps the stored values until the user confirms. One warning covers every
            // replacement, so three bad items still produce a single message.
            int bad = 0;

            ArrayList tmpItems = new ArrayList();
            foreach (IPAddressItem item in ItemList)
            {
                // Loads items into ipAddressForm, which have a copy constructor <br>
                // so copy items into a temporary list and then populate the form
                tmpItems.Add(new IPAddressItem(new IPAddressParser(item.ValueParser)));

            }
            foreach (IPAddressItem item in tmpItems)
            {
                if (!item.ValueParser.IsValid)
                {
                    // The default is parsed with the same IP type, and its own validity is not
                    // checked here.
                    item.ValueParser = new IPAddressParser(_defaultValue, GetIPType);
                    bad++;
                }
            }
            if (bad > 0)
                MessageBox.Show(RM.GetString("valueError", _defaultValue), RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);

            // Show reads Label straight after this method returns, so Label has to be set here.
            Label = RM.GetString("ipAddress");
            PlugForm.Populate(tmpItems);
        }

        // Method called after building operations to draw graphical interface
        /// <summary>
        /// __DrawGraphicalInterface__Method called after building operations as last operation to draw graphical interface
        /// </summary>
        protected override void DrawGraphicalInterface()
        {
        }

        /// <summary>
        /// Imposta i valori del form attraverso una stringa XML
        /// </summary>
        /// <param name="xmlData"></param>
        public override void SetXmlData(string xmlData)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Restituisce i valori del form in stringa XML
        /// </summary>
        /// <returns></returns>
        public override string GetXmlData()
        {
            throw new Exception("The method or operation is not implemented.");
        }
    }
}
