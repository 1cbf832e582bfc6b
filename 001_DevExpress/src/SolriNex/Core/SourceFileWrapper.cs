/*
 * Wraps a parsed source file with a check-out flag and a flag saying whether checking out is
 * allowed at all. The check-out flag can be true only when checking out is allowed, and both the
 * constructor and the setter enforce this.
 */
namespace DevExpress.SolriNex.Core
{
    public class SourceFileWrapper
    {
        private DevExpress.SolriNex.StructuralParser.SourceFile _File;
        private bool _CheckOut;
        private bool _CanBeCheckedOut;

        /// <summary>
        /// Defaults the requested check-out to true, so a wrapper made with canBeCheckedOut true
        /// starts checked out.
        /// </summary>
        public SourceFileWrapper(DevExpress.SolriNex.StructuralParser.SourceFile file, bool canBeCheckedOut)
          : this(file, true, canBeCheckedOut)
        {
        }

        public SourceFileWrapper(DevExpress.SolriNex.StructuralParser.SourceFile file, bool checkOut, bool canBeCheckedOut)
        {
            _File = file;
            _CanBeCheckedOut = canBeCheckedOut;
            if (!canBeCheckedOut)
                _CheckOut = false;
            else
                _CheckOut = checkOut;
        }

        public DevExpress.SolriNex.StructuralParser.SourceFile File
        {
            get
            {
                return _File;
            }
        }

        public bool CheckOut
        {
            get
            {
                return _CheckOut;
            }
            set
            {
                // Assignments are silently ignored when the file cannot be checked out, so
                // CheckOut stays false.
                if (!CanBeCheckedOut)
                    return;
                _CheckOut = value;
            }
        }

        public bool CanBeCheckedOut
        {
            get
            {
                return _CanBeCheckedOut;
            }
        }
    }
}
