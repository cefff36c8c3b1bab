/*
 * Validates a value typed into one grid property against the rules of its model parameter and
 * reports failures through the shared PropertyValidatorBase.Message. The checks run in a fixed
 * order and stop at the first failure: unique constraint, then type, then regular expression.
 */
using System;
using System.Text;

using VisualHint.SmartPropertyGrid;
using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Gui.PropGrid;
using calravia.common.GeneralParameters.src.Gui.PropGrid;
using calravia.common.GeneralParameters.Utility;
using calravia.common.GeneralParameters.Parser;
using calravia.common.GeneralParameters.Internationalization;

namespace calravia.common.GeneralParameters.Gui.PropGrid.Validator
{
    /// <summary>
    /// Bound at construction to one grid, one property and one parameter.
    /// </summary>
    class BTGenParsValidator : PropertyValidatorBase
    {
        PGGeneralParameters pg;
        PropertyEnumerator pEnum;
        Parameter par;

        public BTGenParsValidator(PGGeneralParameters pg, PropertyEnumerator pEnum, Parameter par)
        {
            this.pg = pg;
            this.pEnum = pEnum;
            this.par = par;
        }

        /// <summary>
        /// A blank value on a non-mandatory parameter passes at once and skips all other checks; a
        /// blank mandatory value goes on to them.
        /// </summary>
        public override Boolean Check(Object value, Boolean modify)
        {
            String errMsg = "";                        
            if (value == null)
            {
                // Null fails without setting Message.
                Console.WriteLine("[TextValidator][Check] value=null!");
                return false;
            }

            if (value.ToString().Trim().Equals("") && !par.Mandatory)
            {
                return true;
            }

            // check unique: the value is checked against the unique constraint of the parameter
            if (par.IsUnique)
            {
                // When it passes, CheckUnique also records the value as this parameter's and
                // releases the value the parameter held before.
                if (!UniqueConstraintValidator.Instance.CheckUnique(par.UniqueConstraint, par.Id, value.ToString()))
                {
                    PropertyValidatorBase.Message = Localize.RM.GetString("err.uniqueConstraintViolated");
                    return false;
                }
            }
            if (!ParameterValidator.CheckType(par, value, out errMsg))
            {
                PropertyValidatorBase.Message = errMsg;
                return false;
            }

            if (!ParameterValidator.CheckRegExp(par, value, out errMsg))
            {
                PropertyValidatorBase.Message = errMsg;
                return false;
            }           
            return true;
        }
    }
}
