/*
 * Turns a BTException's numeric code into display text. A defined ErrorCodes value maps to the
 * resource key "err." plus the enum name, formatted with the exception's arguments. An unknown
 * code gets a generic message, and with no resource manager the result is plain English.
 */
using System;
using System.Text;
using calravia.common.ResManager;
using calravia.TiIntMM;
using calravia.common.Exceptions;

namespace calravia.TiIntMM.Managers
{
  public class ErrorCodesManager
  {

    public static string GetErrorMessage(BTException ex, BTResourceManager RM)
    {
      if (RM == null)
        return string.Format("Internal error: {0}", ex.ErrorCode);

      string msg = string.Empty;

      if (Enum.IsDefined(typeof(ErrorCodes), ex.ErrorCode))
        msg = RM.GetString("err." + (ErrorCodes)ex.ErrorCode, ex.Args);
      else
        msg = RM.GetString("err.internalError_UnknownCode", ex.ErrorCode);

      return msg;
    }
  }
}
