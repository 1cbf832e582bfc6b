namespace DevExpress.ZenmeRix.TextBuffers
{
    #region Using
#if POST_VS2008
    using System;
    using Log = DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log;
    using DevExpress.SolriNex.Interop.OLE;
    using DevExpress.SolriNex.Interop.OLE.Helpers;
    using DevExpress.ZenmeRix.Win32;
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.StructuralParser;
    using Microsoft.VisualStudio.TextManager.Interop;
    using Microsoft.VisualStudio.OLE.Interop;
    using IOleUndoManager = Microsoft.VisualStudio.OLE.Interop.IOleUndoManager;
    using UASFLAGS = DevExpress.SolriNex.Interop.OLE.UASFLAGS;
#else
    using System;
    using Log = DevExpress.ZenmeRix.Diagnostics.TextBuffers.Log;
    using DevExpress.SolriNex.Interop.OLE;
    using DevExpress.SolriNex.Interop.OLE.Helpers;
    using DevExpress.ZenmeRix.Win32;
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.StructuralParser;
    using Microsoft.VisualStudio.TextManager.Interop;
    using Microsoft.VisualStudio.OLE.Interop;
    using IOleUndoManager = Microsoft.VisualStudio.OLE.Interop.IOleUndoManager;
    using UASFLAGS = DevExpress.SolriNex.Interop.OLE.UASFLAGS;

#endif
    #endregion

    internal class TextBufferCompoundAction : CompoundAction
    {
        private TextBuffer m_TextBuffer;
        private ParentUndoUnit m_ParentUndoUnit;

        public TextBufferCompoundAction(TextBuffer buffer, string description, bool saveSelection)
        {
            if (buffer == null)
            {
                throw new ArgumentNullException("buffer");
            }
            m_TextBuffer = buffer;
            Initialize(description, saveSelection);
        }

        private void AddSaveSelectionUndoUnit()
        {
            TextDocument textDocument = GetTextDocument();
            if (textDocument != null)
            {
                AddSaveSelectionUndoUnit(textDocument);
            }
        }

        private void AddSaveSelectionUndoUnit(int topLine, SourceRange selection)
        {
            AddSaveSelectionUndoUnit(topLine, selection, null);
        }

        private void AddSaveSelectionUndoUnit(int topLine, SourceRange selection, string fileName)
        {
            TextDocument textDocument;
            if (!String.IsNullOrEmpty(fileName))
            {
                textDocument = SolriNex.Documents.GetTextDocument(fileName);
            }
            else
            {
                textDocument = GetTextDocument();
            }
            if (textDocument != null)
            {
                AddSaveSelectionUndoUnit(textDocument, topLine, selection);
            }
        }

        private TextDocument GetTextDocument()
        {
            return SolriNex.Documents.FindTextDocument((IVsTextBuffer)m_TextBuffer.VsBuffer);
        }

        private bool Open(string description)
        {
            IOleUndoManager undoManager = m_TextBuffer.GetOleUndoManager();
            if (undoManager == null)
            {
                return false;
            }
            uint compoundState;
            int hr = undoManager.GetOpenParentState(out compoundState);
            UASFLAGS compoundFlags = (UASFLAGS)compoundState;
            if (HResult.Succeeded(hr) && ((compoundFlags & (UASFLAGS.UAS_BLOCKED | UASFLAGS.UAS_NOPARENTENABLE)) != 0))
            {
                return false;
            }
            m_ParentUndoUnit = new ParentUndoUnit(description);
            try
            {
                IOleParentUndoUnit parentUndoUnit = m_ParentUndoUnit.UnitObject as IOleParentUndoUnit;
                if (parentUndoUnit == null)
                {
                    return false;
                }
                undoManager.Open(parentUndoUnit);
                return true;
            }
            catch (Exception ex)
            {
                Log.SendException("Exception inside IOleUndoManager.Open().", ex);
                return false;
            }
        }

        protected override bool Abort()
        {
            IOleUndoManager undoManager = m_TextBuffer.GetOleUndoManager();
            if (undoManager == null)
            {
                return false;
            }
            uint compoundState;
            int hr = undoManager.GetOpenParentState(out compoundState);
            UASFLAGS compoundFlags = (UASFLAGS)compoundState;
            if (HResult.Succeeded(hr) && ((compoundFlags & (UASFLAGS.UAS_BLOCKED | UASFLAGS.UAS_NOPARENTENABLE)) != 0))
            {
                return false;
            }
            IOleParentUndoUnit parentUndoUnit = m_ParentUndoUnit.UnitObject as IOleParentUndoUnit;
            if (parentUndoUnit == null)
            {
                return false;
            }

            hr = undoManager.Close(parentUndoUnit, 0);
            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("IOleUndoManager.Close() returned an error ({0:hr}).", hr);
                return false;
            }

            return true;
        }

        protected override bool Close(bool saveSelection)
        {
            IOleUndoManager undoManager = m_TextBuffer.GetOleUndoManager();
            if (undoManager == null)
            {
                return false;
            }
            uint compoundState;
            int hr = undoManager.GetOpenParentState(out compoundState);
            UASFLAGS compoundFlags = (UASFLAGS)compoundState;
            if (HResult.Succeeded(hr) && ((compoundFlags & (UASFLAGS.UAS_BLOCKED | UASFLAGS.UAS_NOPARENTENABLE)) != 0))
            {
                return false;
            }

            if (saveSelection)
            {
                AddSaveSelectionUndoUnit();
            }

            IOleParentUndoUnit parentUndoUnit = m_ParentUndoUnit.UnitObject as IOleParentUndoUnit;
            if (parentUndoUnit == null)
            {
                return false;
            }

            hr = undoManager.Close(parentUndoUnit, 1);
            if (HResult.Failed(hr))
            {
                Log.SendErrorWithStackTrace("IOleUndoManager.Close() returned an error ({0:hr}).", hr);
                return false;
            }

            return true;
        }

        protected override bool Open(string description, bool saveSelection)
        {
            if (!Open(description))
            {
                return false;
            }

            if (saveSelection)
            {
                AddSaveSelectionUndoUnit();
            }

            return true;
        }

        protected override bool Open(string description, int topLine, SourceRange selection, string fileName)
        {
            if (!Open(description))
            {
                return false;
            }

            if (!selection.IsEmpty)
            {
                AddSaveSelectionUndoUnit(topLine, selection, fileName);
            }

            return true;
        }
    }
}
