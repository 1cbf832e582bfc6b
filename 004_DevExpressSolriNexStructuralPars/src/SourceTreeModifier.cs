using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Rewrites a tree with a list of rules, one rule after another in their order. Each rule walks
	/// the tree as its EnumerationMode says: SinglePass tries the start element only,
	/// SingleRecursivePostOrderPass tries every element once, children before their parent, and
	/// MultiRecursivePass walks the tree parent first, again and again, until the rule changes
	/// nothing. What Execute returns takes the element's place; an ElementList puts its nodes there.
	/// </summary>
	public abstract class SourceTreeModifier {
		private SourceTreeModificationRuleCollection _Rules = new SourceTreeModificationRuleCollection();
		protected void SetRules(SourceTreeModificationRuleCollection rules) {
			_Rules = rules;
		}
		public SourceTreeModificationRuleCollection Rules {
			get { return _Rules; }
		}
		public virtual LanguageElement Translate(LanguageElement element) {
			LanguageElement result = element;
			foreach(ISourceTreeModificationRule rule in _Rules) {
				switch(rule.EnumerationMode) {
					case SourceTreeEnumerationMode.SinglePass:
						Apply(rule, ref result);
						break;
					case SourceTreeEnumerationMode.SingleRecursivePostOrderPass:
						Walk(rule, ref result, false);
						break;
					default:
						while(Walk(rule, ref result, true)) {
						}
						break;
				}
			}
			return result;
		}
		/// <summary>
		/// True when the rule ran on some element of the subtree.
		/// </summary>
		bool Walk(ISourceTreeModificationRule rule, ref LanguageElement element, bool parentFirst) {
			bool changed = false;
			if(parentFirst)
				changed = Apply(rule, ref element);
			if(element == null)
				return changed;
			foreach(LanguageElement child in Children(element)) {
				LanguageElement current = child;
				changed |= Walk(rule, ref current, parentFirst);
			}
			if(!parentFirst)
				changed |= Apply(rule, ref element);
			return changed;
		}
		static List<LanguageElement> Children(LanguageElement element) {
			List<LanguageElement> result = new List<LanguageElement>();
			NodeList parents = new NodeList();
			if(element is ElementList)
				parents.AddRange(element.Nodes);
			else
				parents.Add(element);
			foreach(LanguageElement parent in parents) {
				for(int i = 0; i < parent.DetailNodeCount; i++)
					result.Add((LanguageElement)parent.DetailNodes[i]);
				for(int i = 0; i < parent.NodeCount; i++)
					result.Add((LanguageElement)parent.Nodes[i]);
			}
			return result;
		}
		bool Apply(ISourceTreeModificationRule rule, ref LanguageElement element) {
			if(element == null || element is ElementList || !rule.Supports(element))
				return false;
			LanguageElement result = rule.Execute(element);
			if(result != element)
				Replace(element, result);
			element = result;
			return true;
		}
		static void Replace(LanguageElement element, LanguageElement result) {
			LanguageElement parent = element.Parent;
			if(parent == null)
				return;
			bool isDetail = element.IsDetailNode;
			if(result is ElementList) {
				NodeList parts = new NodeList();
				parts.AddRange(result.Nodes);
				if(isDetail)
					parent.ReplaceDetailNode(element, parts);
				else
					parent.ReplaceNodes(element, parts);
			} else if(isDetail)
				parent.ReplaceDetailNode(element, result);
			else
				parent.ReplaceNode(element, result);
		}
	}
}
