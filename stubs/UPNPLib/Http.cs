// Stand-in for the Windows UPnP COM library (UPNPLib): the small HTTP/SSDP message reader and writer it works with.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace UPNPLib
{
    /// <summary>An HTTP-like message (HTTP over TCP, SSDP over UDP): start line, headers and body.</summary>
    internal class HttpMessage
    {
        public string StartLine = string.Empty;
        public Dictionary<string, string> Headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public string Body = string.Empty;

        public string this[string header]
        {
            get { string v; return Headers.TryGetValue(header, out v) ? v : string.Empty; }
        }

        /// <summary>Second word of the start line: the path of a request, the status code of a response.</summary>
        public string Second
        {
            get { string[] p = StartLine.Split(' '); return p.Length > 1 ? p[1] : string.Empty; }
        }

        public static HttpMessage Parse(string text)
        {
            HttpMessage m = new HttpMessage();
            int end = text.IndexOf("\r\n\r\n", StringComparison.Ordinal);
            string head = end < 0 ? text : text.Substring(0, end);
            if (end >= 0) m.Body = text.Substring(end + 4);
            string[] lines = head.Split(new[] { "\r\n" }, StringSplitOptions.None);
            m.StartLine = lines[0];
            for (int i = 1; i < lines.Length; i++)
            {
                int c = lines[i].IndexOf(':');
                if (c > 0) m.Headers[lines[i].Substring(0, c).Trim()] = lines[i].Substring(c + 1).Trim();
            }
            return m;
        }

        public static string Format(string startLine, IDictionary<string, string> headers, string body)
        {
            StringBuilder sb = new StringBuilder(startLine).Append("\r\n");
            byte[] b = Encoding.UTF8.GetBytes(body ?? string.Empty);
            if (headers != null)
                foreach (KeyValuePair<string, string> h in headers) sb.Append(h.Key).Append(": ").Append(h.Value).Append("\r\n");
            if (body != null) sb.Append("CONTENT-LENGTH: ").Append(b.Length).Append("\r\n");
            return sb.Append("\r\n").Append(body ?? string.Empty).ToString();
        }

        /// <summary>Reads one message from a stream: the head up to the blank line, then CONTENT-LENGTH bytes of body.</summary>
        public static HttpMessage Read(Stream s)
        {
            MemoryStream head = new MemoryStream();
            int b, state = 0;
            while (state < 4 && (b = s.ReadByte()) >= 0)
            {
                head.WriteByte((byte)b);
                state = (b == (state % 2 == 0 ? '\r' : '\n')) ? state + 1 : (b == '\r' ? 1 : 0);
            }
            HttpMessage m = Parse(Encoding.UTF8.GetString(head.ToArray()));
            int len;
            if (int.TryParse(m["CONTENT-LENGTH"], out len) && len > 0)
            {
                byte[] body = new byte[len];
                int read = 0, n;
                while (read < len && (n = s.Read(body, read, len - read)) > 0) read += n;
                m.Body = Encoding.UTF8.GetString(body, 0, read);
            }
            return m;
        }

        public static void Write(Stream s, string text)
        {
            byte[] b = Encoding.UTF8.GetBytes(text);
            s.Write(b, 0, b.Length);
            s.Flush();
        }

        /// <summary>Sends a request to an HTTP URL and returns the answer.</summary>
        public static HttpMessage Send(string method, Uri url, IDictionary<string, string> headers, string body)
        {
            using (TcpClient client = new TcpClient())
            {
                client.SendTimeout = client.ReceiveTimeout = 5000;
                client.Connect(url.Host, url.Port);
                NetworkStream s = client.GetStream();
                Dictionary<string, string> all = new Dictionary<string, string>();
                all["HOST"] = url.Host + ":" + url.Port;
                all["CONNECTION"] = "close";
                if (headers != null)
                    foreach (KeyValuePair<string, string> h in headers) all[h.Key] = h.Value;
                Write(s, Format(method + " " + url.PathAndQuery + " HTTP/1.1", all, body));
                HttpMessage answer = Read(s);
                if (answer.Second != "200")
                    throw new IOException(method + " " + url + ": " + answer.StartLine);
                return answer;
            }
        }
    }

    /// <summary>
    /// Set when the program ends: the threads that follow the network stop, as Mono does not end a program
    /// while a thread waits on a socket.
    /// </summary>
    internal static class ProgramEnd
    {
        public static volatile bool Reached;

        static ProgramEnd()
        {
            AppDomain.CurrentDomain.ProcessExit += delegate { Reached = true; };
            AppDomain.CurrentDomain.DomainUnload += delegate { Reached = true; };
        }
    }
}
