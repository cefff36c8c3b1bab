/*
 * Every Log and LogException call ends in Write, which drops the line at level 0 or below.
 * Otherwise it locks this instance, creates the folder if needed and appends one line. The path is
 * rebuilt on each write, so SetLogFileParams applies from the next line.
 */
using System;
using System.IO;

namespace calravia.common.Logging
{
    /// <summary>
    /// Writes timestamped lines to "name.log" in the given folder. Level 0 writes nothing; any
    /// positive level writes every line.
    /// </summary>
    public class Logger
    {
        private readonly object _sync = new object();
        private string _folder;
        private string _name;
        private int _level;

        /// <summary>
        /// Silent by default: level 0, file log.log in the application base directory.
        /// </summary>
        public Logger() : this(AppDomain.CurrentDomain.BaseDirectory, "log", 0) { }

        public Logger(string folder, string name, int level)
        {
            _folder = folder;
            _name = name;
            _level = level;
        }

        public string FileName
        {
            get { return Path.Combine(_folder, _name + ".log"); }
        }

        public int GetLevel()
        {
            return _level;
        }

        public void SetLevel(int level)
        {
            _level = level;
        }

        public void SetLogFileParams(string name, string folder)
        {
            _name = name;
            _folder = folder;
        }

        public void Log(string data)
        {
            Write(data);
        }

        public void Log(string data, params object[] args)
        {
            // Without args the text is written as is, so braces in it need no escaping;
            // Log("n={0}", 3) writes "n=3".
            Write(args == null || args.Length == 0 ? data : string.Format(data, args));
        }

        public void LogException(string sourceDesc, Exception ex)
        {
            Write(string.Format("{0} {1}: {2}{3}{4}", sourceDesc, ex.GetType().Name, ex.Message, Environment.NewLine, ex.StackTrace));
        }

        private void Write(string line)
        {
            if (_level <= 0)
                return;
            lock (_sync)
            {
                Directory.CreateDirectory(_folder);
                // Each line is local time to the millisecond, a space, then the text.
                File.AppendAllText(FileName, string.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1}{2}", DateTime.Now, line, Environment.NewLine));
            }
        }
    }
}
