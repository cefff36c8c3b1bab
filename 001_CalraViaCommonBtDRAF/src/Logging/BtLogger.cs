using System;
using System.IO;
using System.Text;

namespace CalraVia.Logging.BtLogger
{
    /// <summary>
    /// Log file of a component: "name_major.minor.revision.log" in the given folder. Lines are written only
    /// while logging is started.
    /// </summary>
    public class BtLogger
    {
        private readonly object _sync = new object();
        private readonly string _fileName;
        private bool _logging;

        public BtLogger(string name, int major, int minor, int revision, string logPath)
        {
            _fileName = Path.Combine(logPath, string.Format("{0}_{1}.{2}.{3}.log", name, major, minor, revision));
        }

        /// <summary>
        /// Full path of the log file
        /// </summary>
        public string FileName
        {
            get { return _fileName; }
        }

        public void StartLog()
        {
            _logging = true;
        }

        public void StopLog()
        {
            _logging = false;
        }

        public bool IsLogging()
        {
            return _logging;
        }

        /// <summary>
        /// Append a single line log entry
        /// </summary>
        public void AppendSLL(string source, string method, string message)
        {
            Write(string.Format("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}: {3}{4}", DateTime.Now, source, method, message, Environment.NewLine));
        }

        /// <summary>
        /// Append a multi line log entry: a title line followed by the detail lines
        /// </summary>
        public void AppendMLL(string source, string method, string title, string details)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}: {3}{4}", DateTime.Now, source, method, title, Environment.NewLine);
            foreach (string line in (details ?? string.Empty).Replace("\r\n", "\n").Split('\n'))
                sb.Append("    ").Append(line).Append(Environment.NewLine);
            Write(sb.ToString());
        }

        private void Write(string text)
        {
            if (!_logging)
                return;
            lock (_sync)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(_fileName));
                File.AppendAllText(_fileName, text);
            }
        }
    }
}
