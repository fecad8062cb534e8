namespace SchaltplanEditor.My
{
    /// <summary>
    /// The default form instances the converted VB code reaches through My.MyProject.Forms.
    /// As in VB, a disposed instance is replaced by a new one on the next access.
    /// </summary>
    internal static class MyProject
    {
        internal static class Forms
        {
            private static SchaltplanEditor.frmSchaltplanEditor m_frmSchaltplanEditor;
            private static SchaltplanEditor.frmSchaltplanSimulator m_frmSchaltplanSimulator;

            public static SchaltplanEditor.frmSchaltplanEditor frmSchaltplanEditor
            {
                get
                {
                    if (m_frmSchaltplanEditor == null || m_frmSchaltplanEditor.IsDisposed)
                        m_frmSchaltplanEditor = new SchaltplanEditor.frmSchaltplanEditor();
                    return m_frmSchaltplanEditor;
                }
            }

            public static SchaltplanEditor.frmSchaltplanSimulator frmSchaltplanSimulator
            {
                get
                {
                    if (m_frmSchaltplanSimulator == null || m_frmSchaltplanSimulator.IsDisposed)
                        m_frmSchaltplanSimulator = new SchaltplanEditor.frmSchaltplanSimulator();
                    return m_frmSchaltplanSimulator;
                }
            }
        }
    }
}
