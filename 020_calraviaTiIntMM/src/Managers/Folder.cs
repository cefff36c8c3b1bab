/*
 * Defines the folder kinds as single-bit flags so they can be combined into exclusion masks, plus
 * a temporary or permanent attribute and a small record tying a kind to its path and attribute.
 */
using calravia.common.utils;
using System.IO;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Each value is a distinct bit, and AppFolderManager.InitAppFolders tests them with a bitwise
    /// AND, so a new member needs an unused power of two.
    /// </summary>
    public enum FolderType { projectHome=1, temporaryFolder=2, servicePackFolder=4, systemFolder=8, skinFolder=16, logFolder=32, 
                            iniFolder = 64, gestIrDB=128, irFiles=256, extraTmpFolder=512, cfgRestore=1024 };

    /// <summary>
    /// Temporary folders are emptied at startup and shutdown; permanent ones keep their contents.
    /// </summary>
    public enum FolderAttribute { temporary=0, permanent=1 };

    class Folder
	{
        

        #region Fields
        string _path;
        FolderAttribute _folderAttribute;
        FolderType _folderType;
        #endregion

		#region Properties
    public string Path
    {
      get { return _path; }
      set { _path = value; }
    }

    internal FolderAttribute FolderAttribute
    {
      get { return _folderAttribute; }
      set { _folderAttribute = value; }
    }

    internal FolderType FolderType
    {
      get { return _folderType; }
      set { _folderType = value; }
    }
		#endregion

    #region Constructor
    public Folder(FolderType folderType, string path, FolderAttribute folderAttribute)
    {
      _path = path;
      _folderAttribute = folderAttribute;
      _folderType = folderType;
    }
    #endregion
 
    public override string ToString()
    {
      return _path;
    }

	}
}
