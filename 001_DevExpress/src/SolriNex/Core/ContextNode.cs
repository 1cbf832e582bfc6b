/*
 * Builds a tree from context paths split on '/' or '\' and evaluates it as a boolean expression.
 * Each leaf asks SolriNex.Context whether its stored path is satisfied, and each interior node
 * combines its children. Paths with common leading segments share nodes. A static list read from
 * options marks chosen nodes as OR members. GetDescription renders the same structure as text, and
 * GetReadableContext appends a picker's excluded contexts.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Collections.Specialized;
	using System.Text.RegularExpressions;

	using DevExpress.SolriNex.Common;
	using DevExpress.SolriNex.Diagnostics.Core;

	public class ContextNode {
		private string name;
		private string path;
		private ContextNode parent;
		private bool orChildren;
		/// <summary>
		/// Backslash-joined paths loaded once per process. A node created at one of these paths
		/// gets orChildren set, so IsSatisfied and GetDescription treat it as an OR member.
		/// </summary>
		private static StringCollection andOrOverrides;
		static ContextNode() {
			andOrOverrides = new StringCollection();
			try {
				DecoupledStorage options = SolriNex.Options.GetStorage("Core", "ContextOverrides");
				if (options == null)
					return;
				using (options) {
					string[] keys = options.GetKeys("AndOr");
					if (keys != null) {
						for (int i = 0; i < keys.Length; i++) {
							string key = keys[i];
							if (key != null) {
								string value = options.ReadString("AndOr", key);
								if (!String.IsNullOrEmpty(value))
									andOrOverrides.Add(value);
							}
						}
					}
				}
			}
			catch (Exception ex) {
				// Any failure while reading options is logged and swallowed, keeping whatever
				// values were added before it.
				Log.SendException(ex);
			}
		}
		public ContextNode(StringCollection contexts) {
			name = "";
			path = "";
			parent = null;
			for(int i = 0;i < contexts.Count;i++)
				Add(contexts[i]);
		}
		protected ContextNode(string name, ContextNode parent) {
			this.name = name;
			this.path = "";
			this.parent = parent;
			this.parent.children.Add(this);
		}
		private ContextNodeCollection children = new ContextNodeCollection();
		/// <summary>
		/// Walks existing children by segment name. At the first missing segment it creates that
		/// node and every remaining one, then stores the whole input path on the new leaf only.
		/// Example: after "A\B", adding "A/C" finds A and creates C with Path "A/C", while override
		/// matching sees curPath "A\C". If every segment already exists, nothing is created or
		/// changed.
		/// </summary>
		private void Add(string path) {
			string[] mbrs = path.Split(new char[]{'/', '\\'});
			ContextNode parent = this;
			ContextNodeCollection collection = children;
			string curPath = "";
			for (int i = 0; i < mbrs.Length; i++) {
				ContextNode n = collection.Find(mbrs[i]);
				if(n == null) {
					ContextNode toCreate = parent;
					for(int j = i;j < mbrs.Length;j++) {
						AppendPath(ref curPath, mbrs[j]);
						toCreate = new ContextNode(mbrs[j], toCreate);
						if(andOrOverrides.Contains(curPath))
							toCreate.orChildren = true;
					}
					toCreate.Path = path;
					return;
				}
				AppendPath(ref curPath, mbrs[i]);
				parent = n;
				collection = parent.children;
			}
		}
		private void AppendPath(ref string path, string folder) {
			if(path == null || path.Length == 0)
				path = folder;
			else
				path = path + "\\" + folder;
		}
		/// <summary>
		/// Children that have children and are not OR-marked are AND-ed; leaves and OR-marked nodes
		/// are OR-ed. With any OR member the result is andSat &amp;&amp; orSat. Example: leaves X
		/// and Y plus interior Z give Z and (X or Y). Short-circuiting can leave later children
		/// unevaluated. A node with children never checks its own Path, so adding "A" and "A\B"
		/// evaluates only B.
		/// </summary>
		public bool IsSatisfied() {
			if(HasChildren) {
				bool andSat = true;
				bool orSat = false;
				bool oc = false;
				foreach(ContextNode child in children) {
					if(child.HasChildren && !child.orChildren) {
						andSat = andSat && child.IsSatisfied();
					} else {
						orSat = orSat || child.IsSatisfied();
						oc = true;
					}
				}
				if(oc) {
					if(andSat)
						return orSat;
					else return false;
				} else return andSat;
			}
			return SolriNex.Context.Satisfied(path, false);
		}
		/// <summary>
		/// Same combination rule, forwarding aMatch to each leaf check.
		/// </summary>
		public bool IsSatisfied(Match aMatch) {
			if(HasChildren) {
				bool andSat = true;
				bool orSat = false;
				bool oc = false;
				foreach(ContextNode child in children) {
					if(child.HasChildren && !child.orChildren) {
						andSat = andSat && child.IsSatisfied(aMatch);
					} else {
						orSat = orSat || child.IsSatisfied(aMatch);
						oc = true;
					}
				}
				if(oc) {
					if(andSat)
						return orSat;
					else return false;
				} else return andSat;
			}
			return SolriNex.Context.Satisfied(path, false, aMatch);
		}
		public string Description { get { return GetDescription(new ContextNameDecorator(DefaultNameDecorator)); } }
		public bool HasChildren { get { return children.Count != 0; } }
		public bool HasOneChild { get { return children.Count == 1; } }
		public string Name {
			get { return name; }
			set { name = value; }
		}
		public string Path {
			get { return path; }
			set { path = value; }
		}
		public ContextNode Parent {
			get { return parent; }
			set { parent = value; }
		}
		protected string DefaultNameDecorator(string name, string path) {
			return name;
		}
		/// <summary>
		/// Uses the same grouping as IsSatisfied. A one-child AND member is left bare and larger
		/// ones get parentheses. Two or more OR members are parenthesized when AND parts exist,
		/// e.g. "(P or Q) and (X or Y)".
		/// </summary>
		public string GetDescription(ContextNameDecorator decorator) {
			if(HasChildren) {
				StringCollection andSums = new StringCollection();
				StringCollection orSums = new StringCollection();
				bool oc = false;
				foreach(ContextNode child in children) {
					if(child.HasOneChild && !child.orChildren)
						andSums.Add(child.GetDescription(decorator));
                    else if(child.HasChildren && !child.orChildren)
                        andSums.Add("(" + child.GetDescription(decorator) + ")");
					else {
						orSums.Add(child.GetDescription(decorator));
						oc = true;
					}
				}
				string sAndSums = SolriNex.StrUtil.SeparateValues(andSums, " and ");
				string sOrSums = SolriNex.StrUtil.SeparateValues(orSums, " or ");
				if(oc) {
					if(andSums.Count > 0) {
						if(orSums.Count > 1)
							sAndSums += " and (" + sOrSums + ")";
						else sAndSums += " and " + sOrSums;
					} else return sOrSums;
				}
				return sAndSums;
			} 
			return decorator(name, path);
		}
		/// <summary>
		/// Each excluded name is the text after the last backslash, with the full entry passed as
		/// path. Example: description "X" with excluded "A\B" and "C" gives "X but not (B or C)";
		/// an empty description gives "Not B or C".
		/// </summary>
		public string GetReadableContext(ContextPickerData picker, ContextNameDecorator decorator) {
			// Setup the Or/And structure name
			string ret = "";
			ret = GetDescription(decorator);
			// Handle excluded contexts
			if(picker.Excluded.Count > 0) {
				StringCollection excNames = new StringCollection();
				foreach(string exc in picker.Excluded) {
					int s = exc.LastIndexOf("\\");
					string cPath = exc;
					string cName = exc.Substring(s + 1, exc.Length - s - 1);
					cName = decorator(cName, cPath);
					excNames.Add(cName);
				}
				string excStr = SolriNex.StrUtil.SeparateValues(excNames, " or ");
				if(ret == "")
					ret = "Not " + excStr;
				else {
					if(picker.Excluded.Count > 1)
						excStr = "(" + excStr + ")";
					ret = ret + " but not " + excStr;
				}
			}
			return ret;
		}
	}
}
