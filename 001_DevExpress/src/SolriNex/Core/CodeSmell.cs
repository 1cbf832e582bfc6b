/*
 * A serializable code issue, always of type CodeIssueType.CodeSmell, that adds a numeric score.
 * Every public constructor except the parameterless one chains down to the five-argument
 * constructor, which passes the rest to CodeIssue. GetObjectData writes the score under the
 * "_Score" key, and the serialization constructor reads it back.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace DevExpress.SolriNex.Core
{
    [Serializable]
    public class CodeSmell : CodeIssue
    {
        private double _Score;

        /// <summary>
        /// Deserialization constructor. The "_Score" key must match the one written in
        /// GetObjectData, or GetDouble throws.
        /// </summary>
        protected CodeSmell(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            _Score = info.GetDouble("_Score");
        }
        public CodeSmell() { }
        /// <summary>
        /// Creates a smell with no provider, an empty source range and an empty message, carrying
        /// only the score.
        /// </summary>
        public CodeSmell(double score) : this(null, SourceRange.Empty, String.Empty, score) { }
        /// <summary>
        /// The null argument cannot convert to double, so overload resolution picks the (string,
        /// object) constructor. Data is then null and the score is 0.
        /// </summary>
        public CodeSmell(CodeIssueProvider provider, SourceRange range) : this(provider, range, String.Empty, null) { }
        public CodeSmell(CodeIssueProvider provider, SourceRange range, string message) : this(provider, range, message, 0) { }
        public CodeSmell(CodeIssueProvider provider, SourceRange range, string message, double score) : this(provider, range, message, null, score) { }
        public CodeSmell(CodeIssueProvider provider, SourceRange range, string message, object data) : this(provider, range, message, data, 0) { }
        public CodeSmell(CodeIssueProvider provider, SourceRange range, string message, object data, double score)
            : base(provider, range, CodeIssueType.CodeSmell, message, data)
        {
            _Score = score;
        }
        /// <summary>
        /// The base data is written first, so the issue's own fields are stored alongside the
        /// score.
        /// </summary>
        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("_Score", _Score);
        }
        
        #region Public Properties
        public double Score
        {
            get { return _Score; }
            set { _Score = value; }
        }
        #endregion
    }
}
