using System;
using System.Globalization;
using System.Resources;

namespace calravia.common.ResManager
{
    /// <summary>
    /// Looks strings up in one resource table for one culture. TextID = true shows the keys of
    /// the strings, false (the default) shows the strings.
    /// </summary>
    public class BTResourceManager
    {
        private readonly ResourceManager _manager;
        private bool _textID;

        public BTResourceManager(ResourceManager manager, CultureInfo culture)
        {
            _manager = manager;
            Culture = culture;
        }

        public CultureInfo Culture { get; private set; }

        public bool TextID
        {
            get { return _textID; }
            set { _textID = value; }
        }

        /// <summary>
        /// The string of key, formatted with args when any are given; the key itself when the
        /// table lacks it or TextID is true.
        /// </summary>
        public string GetString(string key, params object[] args)
        {
            if (key == null)
                return string.Empty;
            string text = _textID ? null : _manager.GetString(key, Culture);
            if (text == null)
                return key;
            return args == null || args.Length == 0 ? text : string.Format(text, args);
        }
    }
}
