/*
 * Load builds an instance from conf.xml, filling the lists in document order, and the steps then
 * edit those lists in place through the properties. Save rebuilds the IR element from the lists,
 * then zips the commands file. conf.xml is saved before ir.zip, so a failure while writing the
 * commands file leaves conf.xml already rewritten. Errors surface only as BTException codes:
 * parsing, writing and commands-file failures each have their own code.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using calravia.common.Exceptions;
using calravia.common.utils;
using calravia.TiIntMM.IRManagement.Model;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;
using ErrorCodes = calravia.TiIntMM.Managers.ErrorCodes;

namespace calravia.TiIntMM.IRManagement.Service
{
    /// <summary>
    /// The IR data of the project, kept in the system folder: the IR section of conf.xml (commands,
    /// sequences as IRSeq elements, the TV context, scenarios as IRScen elements) and ir.zip, the
    /// commands file (.ir) the device receives with the configuration.
    /// </summary>
    internal class IRProjectData
    {
        /// <summary>
        /// Name of the single entry inside ir.zip. It is written into a temporary folder first and
        /// zipped from there.
        /// </summary>
        public const string IRFileName = "commands.ir";
        public const string IRZipFileName = "ir.zip";

        private List<IRCommandFull> _commands = new List<IRCommandFull>();
        private List<Sequence> _sequences = new List<Sequence>();
        private TvContext _tvContext = new TvContext();
        private IRScenarios _scenarios = new IRScenarios();
        /// <summary>
        /// Set by Load. Save and WriteIRFile write back into this same folder.
        /// </summary>
        private string _folder;

        #region Public Properties
        public List<IRCommandFull> Commands { get { return _commands; } }

        public List<Sequence> Sequences { get { return _sequences; } }

        public TvContext TvContext { get { return _tvContext; } }

        public IRScenarios Scenarios { get { return _scenarios; } }
        #endregion

        /// <summary>
        /// The IR data of the project whose files are in folder (the system folder when null).
        /// </summary>
        public static IRProjectData Load(string folder)
        {
            IRProjectData data = new IRProjectData();
            data._folder = folder ?? AppFolderManager.GetFolder(FolderType.systemFolder);
            // Called outside the try, so confXMLNotFound and confXMLParsingError from LoadConf
            // reach the caller unchanged.
            XmlDocument doc = LoadConf(data._folder);
            try
            {
                // A missing attribute yields an empty string, which makes int.Parse, byte.Parse or
                // new Guid throw. A missing header or data element gives a null node and an
                // exception. Both end as confXMLParsingError.
                foreach (XmlElement e in doc.SelectNodes("/configuratore/IR/commands/cmd"))
                {
                    IRCommandFull cmd = new IRCommandFull();
                    cmd.Id = int.Parse(e.GetAttribute("id"));
                    cmd.ClId = new Guid(e.GetAttribute("clid"));
                    cmd.Brand = e.GetAttribute("brand");
                    cmd.Model = e.GetAttribute("model");
                    cmd.Name = e.GetAttribute("name");
                    cmd.Type = e.GetAttribute("type");
                    cmd.Duty = byte.Parse(e.GetAttribute("duty"));
                    cmd.Frequency = byte.Parse(e.GetAttribute("freq"));
                    // The integer is cast to Exits with no range check.
                    cmd.Exit = (Exits)int.Parse(e.GetAttribute("exit"));
                    cmd.Header_Standard = Convert.FromBase64String(e.SelectSingleNode("header").InnerText);
                    cmd.Data = Convert.FromBase64String(e.SelectSingleNode("data").InnerText);
                    data._commands.Add(cmd);
                }
                foreach (XmlElement e in doc.SelectNodes("/configuratore/IR/sequences/IRSeq"))
                {
                    Sequence seq = new Sequence();
                    seq.Id = int.Parse(e.GetAttribute("id"));
                    seq.Name = e.GetAttribute("name");
                    foreach (XmlElement c in e.SelectNodes("cmd"))
                    {
                        IRCommandSequence step = new IRCommandSequence();
                        step.Id = int.Parse(c.GetAttribute("id"));
                        step.ClId = new Guid(c.GetAttribute("clid"));
                        step.Name = c.GetAttribute("name");
                        step.Delay = int.Parse(c.GetAttribute("delay"));
                        seq.Commands.Add(step);
                    }
                    data._sequences.Add(seq);
                }
                // Only buttons the TV context marks as bindable are looked up. A button with no
                // element keeps its empty sequence ID, and unknown tags under IRCtx are ignored.
                foreach (RemoteControlButtonInst button in data._tvContext.Buttons)
                {
                    // Save writes the type attribute from ContextType.ToString(), so the data
                    // reads back only when that gives "tv".
                    XmlNode node = doc.SelectSingleNode("/configuratore/IR/contexts/IRCtx[@type='tv']/" + button.ToXmlTag());
                    if (node != null)
                        button.AssociatedSequenceID = node.InnerText;
                }
                foreach (XmlElement e in doc.SelectNodes("/configuratore/IR/scenarios/IRScen"))
                {
                    // Argument order is id, name, open, IDSeq, ctx, default_amb. IDSeq must be an
                    // integer.
                    data._scenarios.Add(new IRScenario(int.Parse(e.GetAttribute("id")), e.GetAttribute("name"),
                        e.SelectSingleNode("open").InnerText, int.Parse(e.SelectSingleNode("IDSeq").InnerText),
                        e.SelectSingleNode("ctx").InnerText, e.SelectSingleNode("default_amb").InnerText));
                }
            }
            catch (Exception)
            {
                // The original exception is dropped, and only the error code reaches the caller.
                throw new BTException((int)ErrorCodes.confXMLParsingError);
            }
            return data;
        }

        /// <summary>
        /// Writes the IR section of conf.xml and ir.zip in the folder the data was read from.
        /// </summary>
        public void Save()
        {
            // conf.xml is read again from disk, so sections outside IR written by other steps are
            // kept. Only the IR child of the root is replaced.
            XmlDocument doc = LoadConf(_folder);
            try
            {
                XmlElement root = doc.DocumentElement;
                XmlNode old = root.SelectSingleNode("IR");
                if (old != null)
                    root.RemoveChild(old);
                // The new IR element goes at the end of the root, whatever the old one's position
                // was.
                XmlElement ir = Append(root, "IR");

                XmlElement commands = Append(ir, "commands");
                foreach (IRCommandFull cmd in _commands)
                {
                    XmlElement e = Append(commands, "cmd");
                    e.SetAttribute("id", cmd.Id.ToString());
                    e.SetAttribute("clid", cmd.ClId.ToString());
                    e.SetAttribute("brand", cmd.Brand);
                    e.SetAttribute("model", cmd.Model);
                    e.SetAttribute("name", cmd.Name);
                    e.SetAttribute("type", cmd.Type);
                    e.SetAttribute("duty", cmd.Duty.ToString());
                    e.SetAttribute("freq", cmd.Frequency.ToString());
                    e.SetAttribute("exit", ((int)cmd.Exit).ToString());
                    // A null Header_Standard or Data makes Convert.ToBase64String throw, which
                    // ends as confXMLWriting.
                    Append(e, "header").InnerText = Convert.ToBase64String(cmd.Header_Standard);
                    Append(e, "data").InnerText = Convert.ToBase64String(cmd.Data);
                }

                XmlElement sequences = Append(ir, "sequences");
                foreach (Sequence seq in _sequences)
                {
                    XmlElement e = Append(sequences, "IRSeq");
                    e.SetAttribute("id", seq.Id.ToString());
                    e.SetAttribute("name", seq.Name);
                    foreach (IRCommandSequence step in seq.Commands)
                    {
                        XmlElement c = Append(e, "cmd");
                        c.SetAttribute("id", step.Id.ToString());
                        c.SetAttribute("clid", step.ClId.ToString());
                        c.SetAttribute("name", step.Name);
                        c.SetAttribute("delay", step.Delay.ToString());
                    }
                }

                // Only the TV context is written.
                XmlElement ctx = Append(Append(ir, "contexts"), "IRCtx");
                ctx.SetAttribute("type", _tvContext.ContextType.ToString());
                foreach (RemoteControlButtonInst button in _tvContext.Buttons)
                    Append(ctx, button.ToXmlTag()).InnerText = button.AssociatedSequenceID;

                XmlElement scenarios = Append(ir, "scenarios");
                foreach (IRScenario scen in _scenarios)
                {
                    // The scenario serializes itself. Its XML must be an IRScen element with id,
                    // name, open, IDSeq, ctx and default_amb, or Load cannot read it back.
                    XmlDocumentFragment fragment = doc.CreateDocumentFragment();
                    fragment.InnerXml = scen.ToXML();
                    scenarios.AppendChild(fragment);
                }

                doc.Save(Path.Combine(_folder, TiIntMMHelper.ConfFileName));
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.confXMLWriting);
            }
            // Outside the try, so WriteIRFile's own codes are not turned into confXMLWriting.
            WriteIRFile();
        }

        #region Queries used by the steps

        /// <summary>
        /// Linear search returning the first match, or null when no sequence has the id.
        /// </summary>
        public Sequence GetSequence(int id)
        {
            foreach (Sequence seq in _sequences)
            {
                if (seq.Id == id)
                    return seq;
            }
            return null;
        }

        /// <summary>
        /// Matches on the catalogue ClId, not on the project Id.
        /// </summary>
        public IRCommandFull GetCommand(Guid clId)
        {
            foreach (IRCommandFull cmd in _commands)
            {
                if (cmd.ClId == clId)
                    return cmd;
            }
            return null;
        }

        /// <summary>
        /// True when a scenario or a button of the TV context fires the sequence.
        /// </summary>
        public bool IsSequenceUsed(int id)
        {
            // A scenario's IDSeq is compared as an integer. A button's ID is compared as a string:
            // id 7 matches "7", and an empty ID never matches.
            foreach (IRScenario scen in _scenarios)
            {
                if (scen.IDSeq == id)
                    return true;
            }
            foreach (RemoteControlButtonInst button in _tvContext.Buttons)
            {
                if (button.AssociatedSequenceID == id.ToString())
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Highest id plus one. Ids 1 and 4 give 5, an empty list gives 1, and gaps are never
        /// reused.
        /// </summary>
        public int NextSequenceId()
        {
            int id = 0;
            foreach (Sequence seq in _sequences)
                id = Math.Max(id, seq.Id);
            return id + 1;
        }

        /// <summary>
        /// Same rule as NextSequenceId, applied to the scenarios.
        /// </summary>
        public int NextScenarioId()
        {
            int id = 0;
            foreach (IRScenario scen in _scenarios)
                id = Math.Max(id, scen.Id);
            return id + 1;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// The commands file: for each command its PIC code (two bytes), its exit (one byte), the
        /// header and the frame data, zipped as ir.zip.
        /// </summary>
        private void WriteIRFile()
        {
            // A fresh folder for each call, named from a GUID in "N" form (32 hex digits, no
            // hyphens).
            string tmp = Path.Combine(Path.GetTempPath(), "tiintmm-ir-" + Guid.NewGuid().ToString("N"));
            try
            {
                Directory.CreateDirectory(tmp);
                string irFile = Path.Combine(tmp, IRFileName);
                using (FileStream fs = new FileStream(irFile, FileMode.Create))
                {
                    foreach (IRCommandFull cmd in _commands)
                    {
                        // A null code for the command's Id stops the write with
                        // maxNrOfItemsViolated.
                        byte[] pic = IRHeaderConverter.GetPICCode(cmd.Id);
                        if (pic == null)
                            throw new BTException((int)ErrorCodes.maxNrOfItemsViolated);
                        fs.Write(pic, 0, pic.Length);
                        // Each record is the code bytes, one exit byte, the header and the data.
                        // Records are concatenated in list order, with no length fields.
                        fs.WriteByte((byte)cmd.Exit);
                        fs.Write(cmd.Header_Standard, 0, cmd.Header_Standard.Length);
                        fs.Write(cmd.Data, 0, cmd.Data.Length);
                    }
                }
                BTUtil.Zip(Path.Combine(_folder, IRZipFileName), string.Empty, new List<string> { irFile });
            }
            catch (BTException)
            {
                // Rethrown as is, so maxNrOfItemsViolated and other BTException codes survive. Any
                // other exception becomes internalError_UnableToWriteIRFile.
                throw;
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.internalError_UnableToWriteIRFile);
            }
            finally
            {
                // Runs on success and failure alike, so the temporary folder never outlives the
                // call.
                BTUtil.SafeDeleteDirectory(tmp);
            }
        }

        private static XmlDocument LoadConf(string folder)
        {
            string path = Path.Combine(folder, TiIntMMHelper.ConfFileName);
            if (!File.Exists(path))
                throw new BTException((int)ErrorCodes.confXMLNotFound);
            XmlDocument doc = new XmlDocument();
            // With no resolver, external DTDs and entities are not fetched while loading.
            doc.XmlResolver = null;
            try
            {
                doc.Load(path);
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.confXMLParsingError);
            }
            return doc;
        }

        private static XmlElement Append(XmlNode parent, string name)
        {
            // A document's OwnerDocument is null, so a parent that is the XmlDocument itself
            // creates the element directly.
            XmlElement e = (parent.OwnerDocument ?? (XmlDocument)parent).CreateElement(name);
            parent.AppendChild(e);
            return e;
        }

        #endregion
    }
}
