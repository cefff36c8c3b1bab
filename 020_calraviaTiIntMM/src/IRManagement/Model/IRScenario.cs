/*
 * Holds one IR scenario's fields as plain get/set properties and turns the core ones into an
 * IRScen XML fragment through ToXML. ScenDesc and SeqDesc sit alongside these fields, but the full
 * constructor does not set them and ToXML does not write them.
 */
using System;
using System.Security;

namespace calravia.TiIntMM.IRManagement.Model
{
    public class IRScenario
    {
        private String _scenDesc;
        public String ScenDesc
        {
            get { return _scenDesc; }
            set { _scenDesc = value; }
        }
        private String _seqDesc;

        public String SeqDesc
        {
            get { return _seqDesc; }
            set { _seqDesc = value; }
        }
        private int _id;
        private String _name;
        private String _open;
        private int _idSeq;
        private String _ctx;
        private string _diff;

        public int Id
        {
            get { return _id; }
            set { _id = value; }
        }

        public String Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public string Open
        {
            get { return _open; }
            set { _open = value; }
        }

        public int IDSeq
        {
            get { return _idSeq; }
            set { _idSeq = value; }
        }

        public String Ctx
        {
            get { return _ctx; }
            set { _ctx = value; }
        }

        public string Diff
        {
            get { return _diff; }
            set { _diff = value; }
        }

        public IRScenario()
        {
        }

        /// <summary>
        /// Fills every field except ScenDesc and SeqDesc, which stay null until they are set
        /// through their properties.
        /// </summary>
        public IRScenario(int id, String name,
            String open, int idSeq, String ctx, string diff)
        {
            this._id = id;
            this._idSeq = idSeq;
            this._name = name;
            this._open = open;
            this._ctx = ctx;
            this._diff = diff;
        }

        /// <summary>
        /// Text fields pass through SecurityElement.Escape, so characters such as &lt; and &amp;
        /// become entities; the two integers are written as they are. Diff is written under the
        /// default_amb tag. Only the opening tag is followed by a newline, so the child elements
        /// and the closing tag all end up on one line.
        /// </summary>
        internal String ToXML()
        {
            String xml = String.Format("<IRScen id=\"{0}\" name=\"{1}\">", Id, SecurityElement.Escape(Name)) + Environment.NewLine;
            xml += String.Format("  <open>{0}</open>", SecurityElement.Escape(_open));
            xml += String.Format("  <IDSeq>{0}</IDSeq>", _idSeq);
            xml += String.Format("  <ctx>{0}</ctx>", SecurityElement.Escape(_ctx));
            xml += String.Format("  <default_amb>{0}</default_amb>", SecurityElement.Escape(_diff));
            xml += "</IRScen>";
            return xml;
        }

    }
}
