using System;

namespace GalviDor
{
    /// <summary>
    /// The FileInfoArg class is passed to the event handler one a file is
    /// ready to be received.
    /// </summary>
    public class FileInfoArgs : EventArgs
    {
        /// <summary>
        /// The name is writable, so a handler can change the proposed file name before the transfer
        /// starts.
        /// </summary>
        protected String m_strName;
        protected bool m_bCancel;

        /// <summary>
        /// The constructor is used to create an instance of the FileInfo Args class.
        /// </summary>
        /// <param name="strName">Name of the file being proposed for transfer</param>
        public FileInfoArgs(string strName) 
        {
            // A transfer goes ahead unless a handler sets Cancel to true.
            m_bCancel = false;
            m_strName = strName;
        }

        /// <summary>
        /// The name of the file being proposed for transfer.
        /// </summary>
        public string FileName
        {
            get { return m_strName; }
            set { m_strName = value; }
        }

        /// <summary>
        /// Setting the Cancel member to true will cancel the file transfer.
        /// </summary>
        public bool Cancel
        {
            get { return m_bCancel; }
            set { m_bCancel = value; }
        }
    }
}
