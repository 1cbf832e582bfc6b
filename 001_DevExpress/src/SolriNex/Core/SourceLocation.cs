/*
 * Captures a fixed snapshot of where the user is in the IDE: solution, project, file, namespace,
 * class, member and the two ends of the selection. The public constructor reads the live editor
 * state, and the private one copies another snapshot for Clone. Equals compares every field, which
 * lets IsCurrent tell whether the editor is still at the snapshot position by taking a fresh
 * snapshot and comparing the two.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class SourceLocation : ICloneable
    {
        /// <summary>
        /// All names start empty and all positions zero, and these defaults stay for whatever the
        /// constructor could not read, for example every field when the IDE is not active.
        /// </summary>
        public readonly string SolutionName = string.Empty;
        public readonly string ProjectName = string.Empty;
        public readonly string FileName = string.Empty;
        public readonly string NamespaceName = string.Empty;
        public readonly string ClassName = string.Empty;
        public readonly string MethodName = string.Empty;
        public readonly string LocationDescription = string.Empty;
        public readonly int CaretLine;
        public readonly int CaretColumn;
        public readonly int AnchorLine;
        public readonly int AnchorColumn;

        /// <summary>
        /// Copies every field of the given location, backing Clone.
        /// </summary>
        private SourceLocation(SourceLocation location)
        {
            SolutionName = location.SolutionName;
            ProjectName = location.ProjectName;
            CaretLine = location.CaretLine;
            CaretColumn = location.CaretColumn;
            AnchorLine = location.AnchorLine;
            AnchorColumn = location.AnchorColumn;
            FileName = location.FileName;
            NamespaceName = location.NamespaceName;
            ClassName = location.ClassName;
            MethodName = location.MethodName;
            LocationDescription = location.LocationDescription;
        }

        public SourceLocation()
        {
            if (!SolriNex.IDE.IsActive)
                return;
            // Once the IDE is active, each missing piece leaves only its own fields at their
            // defaults. Without an active text document, the file, selection and code-element
            // fields stay empty or zero while solution and project may still be filled.
            EnvDTE.Solution activeSolution = SolriNex.Solution.Active;
            if (activeSolution != null)
                SolutionName = activeSolution.FullName;
            Project activeProject = SolriNex.Project.Active;
            if (activeProject != null)
                ProjectName = activeProject.FullName;
            TextDocument activeTextDocument = SolriNex.Documents.ActiveTextDocument;
            if (activeTextDocument == null)
                return;
            FileName = activeTextDocument.Name;
            DevExpress.SolriNex.StructuralParser.SourcePoint ptStart;
            DevExpress.SolriNex.StructuralParser.SourcePoint ptEnd;
            // Caret fields take the selection's start point and anchor fields its end point, using
            // the point's Offset as the column.
            activeTextDocument.GetSelection(out ptStart, out ptEnd);
            CaretLine = ptStart.Line;
            CaretColumn = ptStart.Offset;
            AnchorLine = ptEnd.Line;
            AnchorColumn = ptEnd.Offset;
            NamespaceName = SolriNex.Source.ActiveNamespaceName;
            ClassName = SolriNex.Source.ActiveClassName;
            MethodName = SolriNex.Source.ActiveMethodOrPropertyAccessorName;
        }

        [Obsolete("Use SourceLocation.CaretLine"), EditorBrowsable(EditorBrowsableState.Never)]
        public int CursorLine
        {
            get
            {
                return CaretLine;
            }
        }

        [Obsolete("Use SourceLocation.CaretColumn"), EditorBrowsable(EditorBrowsableState.Never)]
        public int CursorColumn
        {
            get
            {
                return CaretColumn;
            }
        }

        public override bool Equals(object obj)
        {
            // The exact-type test means an instance of a derived class never equals a
            // SourceLocation, even with identical fields.
            if (obj == null || obj.GetType() != typeof(SourceLocation))
                return false;
            return Equals((SourceLocation)obj);
        }

        public bool Equals(SourceLocation location)
        {
            // Any differing name, description or position makes the locations unequal; only when
            // all of them match does the result come down to AnchorColumn.
            if (location == null || !SolutionName.Equals(location.SolutionName) || (!ProjectName.Equals(location.ProjectName) || !FileName.Equals(location.FileName)) || (!NamespaceName.Equals(location.NamespaceName) || !ClassName.Equals(location.ClassName) || (!MethodName.Equals(location.MethodName) || !LocationDescription.Equals(location.LocationDescription))) || (!CaretLine.Equals(location.CaretLine) || !CaretColumn.Equals(location.CaretColumn) || !AnchorLine.Equals(location.AnchorLine)))
                return false;
            return AnchorColumn.Equals(location.AnchorColumn);
        }

        public override int GetHashCode()
        {
            // Built from fields that Equals compares, so equal locations share a hash code.
            unchecked
            {
                int hash = FileName == null ? 0 : FileName.GetHashCode();
                hash = hash * 31 + (MethodName == null ? 0 : MethodName.GetHashCode());
                hash = hash * 31 + CaretLine;
                hash = hash * 31 + CaretColumn;
                hash = hash * 31 + AnchorLine;
                return hash * 31 + AnchorColumn;
            }
        }

        public bool IsCurrent
        {
            get
            {
                // Builds a new snapshot of the live editor state and compares it field by field,
                // so moving the caret or switching file, class or member makes this false.
                return Equals(new SourceLocation());
            }
        }

        object ICloneable.Clone()
        {
            return Clone();
        }

        public SourceLocation Clone()
        {
            return new SourceLocation(this);
        }
    }
}
