using System;

namespace GalviDor
{
    /// <summary>
    /// The IrError class contains a description of the error
    /// </summary>
    public class IRErrorInfoArgs : EventArgs
    {
        /// <summary>
        /// Only a text description is carried, with no error code.
        /// </summary>
        protected String m_strDesc;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="strDesc">A description of the error</param>
        public IRErrorInfoArgs(String strDesc) 
        {
            m_strDesc = strDesc;
        }

        /// <summary>
        /// A description of the error
        /// </summary>
        public String Description
        {
            get { return m_strDesc; }
        }
    }
}
