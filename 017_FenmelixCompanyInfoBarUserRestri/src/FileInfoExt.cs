using System;
using System.IO;

namespace Fenmelix.Company_InfoBarUserRestrictedMemoField
{
    public class FileInfoExt
    {

        private FileInfo m_fFile;

        public FileInfoExt(string File)
        {
            m_fFile = new FileInfo(File);
        }

        public string CoreFileName
        {
            get {
                // Removes the folder, extension and separator with Replace, which drops every
                // occurrence rather than just the prefix and suffix. For C:\Data\report.v1.txt it
                // gives report.v1, but a name that repeats the extension text inside it loses that
                // part too.
                string strName = m_fFile.FullName.Replace(m_fFile.DirectoryName, "");
                if (m_fFile.Extension.Length > 0)
                    strName = strName.Replace(m_fFile.Extension, "");
                return strName
                    .Replace(Module1.GetFolderSeparator(m_fFile.DirectoryName).ToString(), "");
            }
        }

        public void Delete()
        {
            m_fFile.Delete();
        }

        public bool Exists
        {
            get { return m_fFile.Exists; }
        }

        public string Name
        {
            get { return m_fFile.Name; }
        }

        /// <summary>
        /// A property, not an override, so string formatting of this object never uses it.
        /// </summary>
        public string ToString
        {
            get { return CoreFileName; }
        }

        public string Extension
        {
            get { return m_fFile.Extension; }
        }

        public string Fullname
        {
            get { return m_fFile.FullName; }
        }

        public string DirectoryName
        {
            get { return m_fFile.DirectoryName; }
        }

        public string GetDriveLetter
        {
            get
            {
                string strDriveLetter = null;

                // Null when the full path has no colon.
                if (m_fFile.FullName.IndexOf(":") > -1)
                    strDriveLetter = m_fFile.FullName.Substring(0, 1);
                return strDriveLetter;
            }
        }

        public string FullNameWithoutDriveLetter
        {
            get
            {
                // Assumes the colon sits at index 1, so C:\Data\a.txt becomes \Data\a.txt.
                if (m_fFile.FullName.IndexOf(":") > -1)
                    return m_fFile.FullName.Substring(2, m_fFile.FullName.Length-2);
                else
                    return m_fFile.FullName;
            }
        }

    }
}
