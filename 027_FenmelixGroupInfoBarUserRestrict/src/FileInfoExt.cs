/*
 * Wraps a System.IO.FileInfo built from a path string and exposes its name parts, existence check
 * and deletion. It also derives the bare file name with no folder or extension, the drive letter,
 * and the path with its drive prefix removed.
 */
using System;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace Fenmelix.Group_InfoBarUserRestrictedMemoField
{
    public class FileInfoExt
    {
        private FileInfo m_fFile = default;
        public FileInfoExt(string File) => m_fFile = new FileInfo(File);

        public string CoreFileName
        {
            get
            {
                // Removing DirectoryName leaves the separator and name, then the extension and
                // finally the separator from Module1.GetFolderSeparator are removed:
                // "C:\data\report.txt" gives "\report.txt", "\report", then "report".
                string sCore = m_fFile.FullName.Replace(m_fFile.DirectoryName, "");
                if (m_fFile.Extension.Length > 0)
                {
                    sCore = sCore.Replace(m_fFile.Extension, "");
                }

                return sCore.Replace(Conversions.ToString(Module1.GetFolderSeparator(m_fFile.DirectoryName)), "");
            }
        }

        public void Delete()
        {
            m_fFile.Delete();
        }

        public bool Exists
        {
            get
            {
                return m_fFile.Exists;
            }
        }

        public string Name
        {
            get
            {
                return m_fFile.Name;
            }
        }

        /// <summary>
        /// Gives CoreFileName, not the full path.
        /// </summary>
        public string ToString
        {
            get
            {
                return CoreFileName;
            }
        }

        public string Extension
        {
            get
            {
                return m_fFile.Extension;
            }
        }

        public string Fullname
        {
            get
            {
                return m_fFile.FullName;
            }
        }

        public string DirectoryName
        {
            get
            {
                return m_fFile.DirectoryName;
            }
        }

        public string GetDriveLetter
        {
            get
            {
                string strDriveLetter = default;
                // Any colon in the path counts as a drive prefix, and the first character is taken
                // as the letter: "C:\a.txt" gives "C". Otherwise the result stays null.
                if (m_fFile.FullName.IndexOf(":") > -1)
                {
                    strDriveLetter = m_fFile.FullName.Substring(0, 1);
                }

                return strDriveLetter;
            }
        }

        public string FullNameWithoutDriveLetter
        {
            get
            {
                // Drops the first two characters, so "C:\a.txt" becomes "\a.txt".
                if (m_fFile.FullName.IndexOf(":") > -1)
                {
                    return m_fFile.FullName.Substring(2);
                }
                else
                {
                    return m_fFile.FullName;
                }
            }
        }
    }
}
