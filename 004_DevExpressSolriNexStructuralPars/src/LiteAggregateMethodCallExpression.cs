/*
 * Represents an aggregate method call as a method call expression node that adds no data of its
 * own. It inherits the source, arguments, serialization and child handling from
 * LiteMethodCallExpression and changes only the reported element type and the type it clones to.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteAggregateMethodCallExpression : LiteMethodCallExpression
	{
		public LiteAggregateMethodCallExpression() { }
		public LiteAggregateMethodCallExpression(LiteExpression source) : base(source) { }

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteAggregateMethodCallExpression result = new LiteAggregateMethodCallExpression();
			result.CloneDataFrom(this, options);
			return result;
		}

		public override LanguageElementType ElementType { get { return LanguageElementType.AggregateMethodCallExpression; } }
	}
}
