/*
 * Models per-directory rules for extra files. Each ExtraFileRule ties an integer dir to a
 * send/receive flag, a flag for dependence on the conf file and a list of dirs it depends on, and
 * ExtraFilesRules keeps these rules in insertion order and answers lookups by dir. IsConfToSend
 * treats dir 0 as the conf file's dir. Every lookup scans the list linearly, and an unknown dir
 * yields false or an empty list.
 */
using System.Collections.Generic;
using calravia.common.Exceptions;

namespace calravia.BtESUWizard.parameters
{
    [System.Runtime.InteropServices.ComVisible(false)]
    public class ExtraFileRule
    {
        private int _dir;
        public int Dir { get { return _dir; } set { _dir = value; } }
        private bool _sndRcv;
        public bool SndRcv { get { return _sndRcv; } set { _sndRcv = value; } }
        private bool _confDependent;
        public bool ConfDependent { get { return _confDependent; } set { _confDependent = value; } }
        
        /// <summary>
        /// Dependency dirs in the order they were added; duplicates are kept.
        /// </summary>
        private List<int> _dependecies = new List<int>();
        public ExtraFileRule(int dir, bool sndRcv, bool confDependent)
        {
            _dir = dir;
            _sndRcv = sndRcv;
            _confDependent = confDependent;
        }
        public void AddDependecy(int dir)
        {
            _dependecies.Add(dir);
        }
        public List<int> GetAllDependecies()
        {
            return _dependecies;
        }
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    public class ExtraFilesRules
    {
        const int confFileDir = 0;
        private List<ExtraFileRule> _extraFilesRules = new List<ExtraFileRule>();
        public void Add(ExtraFileRule f)
        {
            _extraFilesRules.Add(f);
        }
        public List<ExtraFileRule> GetList()
        {
            return _extraFilesRules;
        }
        public void SetList(List<ExtraFileRule> rules)
        {
            _extraFilesRules = rules;
        }
        /// <summary>
        /// Unlike the boolean lookups, this loop never stops early, so if two rules share a dir the
        /// later rule's list is returned; that list is the rule's own, not a copy.
        /// </summary>
        internal List<int> GetDependecies(int dir)
        {
            List<int> ret = new List<int>();
            foreach (ExtraFileRule f in _extraFilesRules)
            {
                if (f.Dir == dir)
                {
                    ret = f.GetAllDependecies();
                }
            }
            return ret;
        }
        /// <summary>
        /// Behaves like IsExtraToSend(0): the first rule with dir 0 decides.
        /// </summary>
        internal bool IsConfToSend()
        {
            foreach (ExtraFileRule f in _extraFilesRules)
            {
                if (f.Dir == confFileDir)
                {
                    return f.SndRcv;
                }
            }
            return false;
        }
        internal bool IsExtraToSend(int dir)
        {
            foreach (ExtraFileRule f in _extraFilesRules)
            {
                if (f.Dir == dir)
                {
                    return f.SndRcv;
                }
            }
            return false;
        }
        internal bool IsExtraConfDependent(int dir)
        {
            foreach (ExtraFileRule f in _extraFilesRules)
            {
                if (f.Dir == dir)
                {
                    return f.ConfDependent;
                }
            }
            return false;
        }
    }
}
