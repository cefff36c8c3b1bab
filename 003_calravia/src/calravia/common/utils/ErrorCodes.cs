/*
 * Numeric error codes that ExtraFileManager casts to int when throwing BTException.
 */
using System.Windows.Forms;

namespace calravia.common.utils
{
    public enum ErrorCodes
    {
        undefined = -1,
        noError = 10000,
        cantDeleteDir = 10001,
        cantCreateDir = 10007,
        unableToExtractFile = 10002,
        unableToZipFile = 10003,
        destinationDirNotFound = 10004,
        unableToWriteToStream = 10005,
        unableToCreateFile = 10006,
        /// <summary>
        /// This shares 10007 with cantCreateDir, so a received 10007 cannot tell the two apart.
        /// </summary>
        fileNotFound = 10007,
        unableToCopyFolder = 10008,

        /// <summary>
        /// Extra-file analysis codes use a separate 1112–1115 range.
        /// </summary>
        internalErrorDuringExtrafileAnalysis = 1112,
        extraStructNotValid_NoDir = 1113,
        extraStructNotValid_NoDescriptor = 1114,
        extraStructNotValid_DescriptorNotValid = 1115
    }
}
