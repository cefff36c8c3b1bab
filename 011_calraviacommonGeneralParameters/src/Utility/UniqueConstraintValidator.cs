/*
 * Keeps track, for each unique-constraint id, of which parameter currently holds which value, so
 * two parameters under the same constraint cannot share a value. A single lazily created instance
 * serves all callers. Clear drops it so the next access starts from empty tables. CheckUnique both
 * tests a value and, when it passes, records it as that parameter's current value.
 */
using System;
using System.Collections;
using System.Collections.Generic;

using calravia.common.GeneralParameters.Model;

namespace calravia.common.GeneralParameters.Utility
{
    class UniqueConstraintValidator
    {
        #region Singleton pattern implementation
        private static UniqueConstraintValidator instance = null;
        private static readonly object objLock = new Object();

        /// <summary>
        /// Creating and reading the instance both happen under the lock, so concurrent first
        /// accesses get one instance.
        /// </summary>
        public static UniqueConstraintValidator Instance
        {
	        get 
	        { 
                UniqueConstraintValidator res;
                lock (objLock)
                {
                    if (instance == null)
                    {
                        instance = new UniqueConstraintValidator();
                    }
                    res = instance;
                }
                return res;
	        }
        }

        private UniqueConstraintValidator ()
	    {
            uniquePropertiesValues = new Hashtable();               
        }

        /// <summary>
        /// After Clear, Instance builds a new empty validator on its next use.
        /// </summary>
        public static void Clear()
        {
            if (instance != null)
            {
                instance.RemoveAll();
                instance = null;                
            }
        }
        #endregion

        /// <summary>
        /// The outer key is the constraint id; each value is an inner Hashtable from a held value
        /// to the id of the parameter holding it.
        /// </summary>
        private System.Collections.Hashtable uniquePropertiesValues;

        /// <summary>
        /// Example for constraint C. A sets "x": stored as x→A, true. B tries "x": false, and
        /// nothing changes. A sets "x" again: true. A switches to "y": x→A is removed and y→A
        /// added, so B can now take "x". Values compare ordinally and case-sensitively, as
        /// Hashtable string keys do by default.
        /// </summary>
        public Boolean CheckUnique(String uniqueConstraintID, String uniquePropInstID, String value)
        {
            if (!uniquePropertiesValues.Contains(uniqueConstraintID))
            {
                uniquePropertiesValues.Add(uniqueConstraintID, new Hashtable());
            }
            Hashtable hash = (Hashtable)uniquePropertiesValues[uniqueConstraintID];
            if (hash.Contains(value))
            {
                String uniquePropID = (String)hash[value];
                if (uniquePropID.Equals(uniquePropInstID))
                {
                    return true;
                }
                else
                {
                    return false;
                }                
            }
            else
            {
                // Scans every entry for the value this parameter held before, so each parameter
                // keeps at most one value per constraint.
                System.Collections.IEnumerator I = hash.Keys.GetEnumerator();
                String oldvalue = null;
                while (I.MoveNext())
                {
                    // loop on all data, each string value is the key for the hashtable value
                    // in this cycle we check if the uniquePropInstID already exists
                    // we look for it against all values
                    String data = I.Current.ToString();
                    if (((String)hash[data]).Equals(uniquePropInstID)){ 
                        oldvalue = data;
                        break;
                    }
                } 
                if (oldvalue != null)
                {
                    // key found we remove it from the hash
                    hash.Remove(oldvalue);
                }
                hash.Add(value, uniquePropInstID);  // we insert the newly inserted/modified value for the unique property of interest
                return true;
            }       
        }

        /// <summary>
        /// Drops all constraint tables at once by replacing the outer table.
        /// </summary>
        public void RemoveAll()
        {
            uniquePropertiesValues = new System.Collections.Hashtable();
        }
    }
}
