namespace DevExpress.ZenmeRix.TextBuffers
{
    using System;
    #region Using
#if POST_VS2008
    using DevExpress.ZenmeRix.Diagnostics;
#else
    using System;
    using DevExpress.ZenmeRix.Diagnostics;
#endif
    #endregion

    internal abstract class TextBufferObject
    {
        private TextBuffer m_TextBuffer;

        public TextBufferObject(TextBuffer textBuffer)
        {
            if (textBuffer == null)
            {
                throw new ArgumentNullException("textBuffer");
            }
            m_TextBuffer = textBuffer;
        }

        public TextBuffer TextBuffer 
        {
            get { return m_TextBuffer; }
        }
    }
}
