/*
 * Matches a name against a template whose segments are either literal text or a list name between
 * question marks, such as "?Type?Var". The constructor sizes the segment arrays from the template,
 * and BuildMatchSequence then splits the template into them. Matches consumes the name segment by
 * segment, looks list segments up in dynamic lists and records each chosen entry's replacement and
 * full name. PrepareForExpansion publishes those values as string variables and collects
 * namespaces for type lists, and DeclareNamespaces declares them and resets that state, so the
 * calls must come in this order.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
	public class DynamicMatch
	{
        private delegate string ReplaceSequenceItemHandler();
        const string STR_CoreLists = "Core Lists";
		private string[] _OriginalSequence;
		private string[] _MatchSequence;
		private string[] _FullNameReplaceSequence;
		private string[] _KeySequence;
		private ArrayList _Namespaces = new ArrayList();
        private ReplaceSequenceItemHandler[] _ReplaceSequence;
        private bool _ShouldAddNamespaces;

		public DynamicMatch(string templateName)
		{
			int numSegmentsNeeded = GetNumSegmentsNeeded(templateName);
			_MatchSequence = new String[numSegmentsNeeded];
			_OriginalSequence = new String[numSegmentsNeeded];
			_FullNameReplaceSequence = new String[numSegmentsNeeded];
			_KeySequence = new String[numSegmentsNeeded];
            _ReplaceSequence = new ReplaceSequenceItemHandler[numSegmentsNeeded];
		}

		/// <summary>
		/// Counts one segment per '?' plus one, then subtracts one for a leading '?' and one for a
		/// trailing '?': "a?Type?b" gives 3 ("a", "?Type?", "b"), "?Type?Var" gives 2 and "?Type?"
		/// gives 1.
		/// </summary>
		private int GetNumSegmentsNeeded(string templateName)
		{
			int numSegmentsNeeded = 1;
			for(int i = 0; i < templateName.Length; i++)
			{
				if(templateName[i] == '?')
					numSegmentsNeeded += 1;
			}
			if(templateName.StartsWith("?"))
				numSegmentsNeeded -= 1;
			if(templateName.EndsWith("?"))
				numSegmentsNeeded -= 1;
			return numSegmentsNeeded;
		}

		/// <summary>
		/// Runs each stored handler at call time and skips empty slots and null results, so the
		/// array can be shorter than MatchSequence and is not aligned with it by index.
		/// </summary>
		private string[] GetAllReplaceSequenceItems()
		{
			List<string> items = new List<string>();
			if (_ReplaceSequence == null)
				return items.ToArray();

            string item;
            foreach (ReplaceSequenceItemHandler originalItem in _ReplaceSequence)
			{
				if (originalItem == null)
					continue;
				item = originalItem();
                if (item != null)
                    items.Add(item);
            }
			return items.ToArray();
		}

		/// <summary>
		/// Expects firstQuestionMark to be the index of the first '?' in templateName. A prefix
		/// before a '?' becomes a literal segment, uppercased when matching is case-insensitive. A
		/// part starting with '?' runs through the next '?' and keeps its case. For "a?Type?b",
		/// case-insensitive, this stores "A", "?Type?" and "B", and the loop stops once every slot
		/// is filled.
		/// </summary>
		internal void BuildMatchSequence(string templateName, int firstQuestionMark, bool caseSensitive)
		{
			int firstSegmentLength = firstQuestionMark;
			int i = 0;
			string segment = templateName;
			while(segment.Length > 0)
			{
				int segLen;
				bool mustMakeUpperCase = !caseSensitive;
				if(firstSegmentLength == -1)
				{
					segLen = segment.Length;
				}
				else
				{
					if(firstSegmentLength > 0)
					{
						segLen = firstSegmentLength;
					}
					else
					{
						mustMakeUpperCase = false;
						segLen = segment.IndexOf("?",1) + 1;
					}
				}
				
				string segmentChunk = segment.Substring(0, segLen);
				if (i >= _OriginalSequence.Length)
					return;
				_OriginalSequence[i] = segmentChunk;
				
				if (mustMakeUpperCase) 
					segmentChunk = segmentChunk.ToUpper();
				
				if (i >= _MatchSequence.Length)
					return;

				_MatchSequence[i] = segmentChunk;
				i++;
				if (i >= _MatchSequence.Length)
					return;
				segment = segment.Remove(0, segLen);
				firstSegmentLength = segment.IndexOf("?");
			}
		}

		/// <summary>
		/// Tries every list from the same starting text and restores the inputs after each one. It
		/// keeps the match that leaves the least text, which is the longest key, and a match that
		/// consumes all the remaining text returns at once.
		/// </summary>
		private bool FoundMatchInList(DynamicListCollection dynamicLists, ref string textToMatch, ref string originalTextToMatch, int index, bool caseSensitive)
		{
			int Longest = 999999;
			string resultMatchText = string.Empty;
			string ResultOrigText = string.Empty; 

			string saveMatchText = textToMatch;
			string saveOrigText = originalTextToMatch;

			bool success = false;
			int CurrentMatchLength;
			foreach(DynamicList dynamicList in dynamicLists)
			{
				if (FoundMatchInList(dynamicList, ref textToMatch, ref originalTextToMatch, index, caseSensitive))
				{

					CurrentMatchLength = textToMatch.Length;
					if (CurrentMatchLength == 0)
						return true;
					if (CurrentMatchLength < Longest)
					{
						Longest = CurrentMatchLength;
						ResultOrigText = originalTextToMatch;
						resultMatchText = textToMatch;
					}
					success = true;
				}
				originalTextToMatch = saveOrigText;
				textToMatch = saveMatchText;
			}
			if (success)
			{
				originalTextToMatch = ResultOrigText;
				textToMatch = resultMatchText;
				return true;
			}
			else
				return false;
		}

		/// <summary>
		/// Tries keys from the start of the original-case text, longest first. The key length
		/// starts at the list's longest entry, capped by the text length, and goes down to where
		/// the next literal segment appears, or down to 1 if that segment is not found or is at the
		/// start. For "?Type?Var" and "stringVar", "VAR" sits at 6, so only keys of six or more
		/// characters are tried and a list holding "string" matches.
		/// </summary>
		private bool FoundMatchInList(DynamicList dynamicList, ref string textToMatch, ref string originalTextToMatch, int index, bool caseSensitive)
		{
			if(dynamicList == null)
				return false;
			
			int i = dynamicList.LongestEntry;
			
			if (textToMatch.Length < i)
				i = textToMatch.Length;

			int minMatchLength = index + 1;
			string nextSegment;
			int tempPos = 0;
			if (minMatchLength < _MatchSequence.Length)
			{
				nextSegment  = _MatchSequence[minMatchLength];
				nextSegment = nextSegment.ToUpper();
				tempPos = textToMatch.IndexOf(nextSegment);
			}
			if (tempPos <= 0)
				tempPos = 1;
				
			string key = string.Empty;
			for (int j = i; j >= tempPos; j--) 
			{
				key = originalTextToMatch.Substring(0, j);
				DynamicEntry originalentry = dynamicList.GetDynamicEntry(key,caseSensitive);
				if (originalentry != null) 
				{
					textToMatch = textToMatch.Remove(0, key.Length);
                    _ShouldAddNamespaces = dynamicList.HoldsTypes && originalentry.Name != string.Empty;

					originalTextToMatch = originalTextToMatch.Remove(0, key.Length);
                    if (_ReplaceSequence == null || _ReplaceSequence.Length != _MatchSequence.Length)
                        _ReplaceSequence = new ReplaceSequenceItemHandler[_MatchSequence.Length];
                    if (_FullNameReplaceSequence == null || _FullNameReplaceSequence.Length != _MatchSequence.Length)
						_FullNameReplaceSequence = new string[_MatchSequence.Length];
                    if (_KeySequence == null || _KeySequence.Length != _MatchSequence.Length)
						_KeySequence = new string[_MatchSequence.Length];
					
					string replaceText = SolriNex.Strings.Expand(originalentry.ExpansionText);
					_FullNameReplaceSequence[index] = replaceText;

                    if (dynamicList.HoldsTypes)
                    {
                        replaceText += dynamicList.GenericAddition;
                        string fullTypeName = SolriNex.Language.GetFullTypeName(replaceText);
                        _FullNameReplaceSequence[index] = fullTypeName;
                        // The short type name is computed when the handler runs, not now, and the
                        // full name is used if the type part comes back empty.
                        _ReplaceSequence[index] = delegate
                        {
                            string typeName = SolriNex.Source.GetTypePart(fullTypeName);
                            if (!string.IsNullOrEmpty(typeName))
                                return typeName;
                            return fullTypeName;
                        };

                    }
                    else
                        _ReplaceSequence[index] = delegate { return replaceText; };
                    _KeySequence[index] = key;
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Works on an uppercased copy when matching is case-insensitive, and keeps an
		/// original-case copy that is cut by the same lengths, because list keys are taken from the
		/// original text. Each literal segment must start the remaining text, and the match
		/// succeeds only when all of the text is consumed. Expects BuildMatchSequence to have
		/// filled every segment.
		/// </summary>
		public bool Matches(string nameToCheck, string templateName, bool caseSensitiveName)
		{
			string matchBuffer;
			string origMatchBuffer = nameToCheck;
			if (caseSensitiveName)
				matchBuffer = nameToCheck;
			else
				matchBuffer = nameToCheck.ToUpper();
			for (int i = 0; i < _MatchSequence.Length; i++)
			{
				string segment = _MatchSequence[i];
				int segmentLength = segment.Length;
				if ((segment.StartsWith("?")) && (segment.EndsWith("?")) && (segmentLength > 1))
				{
					string listName = segment.Substring(1, segmentLength - 2);
                    listName = SolriNex.StrUtil.RemoveTrailingDigits(listName);
                    // A list segment is looked up first in the "Core Lists" provider for the
                    // active language, and only if that fails in the named lists of any provider.
                    DynamicListCollection lists = SolriNex.DynamicLists.Get(STR_CoreLists, listName, SolriNex.Language.Active);
					bool success = false;
					success = FoundMatchInList(lists, ref matchBuffer, ref origMatchBuffer, i, caseSensitiveName);
					if (!success)
					{
						if(listName != STR_CoreLists)
						{
							DynamicListCollection namedLists = SolriNex.DynamicLists.Get(listName);
							if (namedLists != null && FoundMatchInList(namedLists, ref matchBuffer, ref origMatchBuffer, i, caseSensitiveName))
							{
								continue;
							} 
							// The error is logged only when the core lookup found no entries at
							// all, not when it found entries but none of them matched.
							if (!lists.HasEntries)
							{
								DevExpress.SolriNex.Diagnostics.Templates.Log.SendError(string.Format("Dynamic list \"{0}\" not found for the \"{1}\" template.", listName, templateName));
							}
						}
                        return false;
					}
				} 
				else 
				{
					if (matchBuffer.StartsWith(segment))
					{
						matchBuffer = matchBuffer.Remove(0, segmentLength);
						origMatchBuffer = origMatchBuffer.Remove(0, segmentLength);
					} 
					else
						return false;
				}
			}
			return matchBuffer.Length == 0;
		}

		/// <summary>
		/// Run after a successful Matches. For each list segment it sets string variables through
		/// the "Set" string provider: segment "?Type?" sets Type to the replacement and
		/// Type.FullName to the full name, each only when the value is non-empty. When the last
		/// list match came from a type list with a non-empty entry name, each distinct namespace of
		/// the full names is kept once, in segment order, for DeclareNamespaces.
		/// </summary>
		public void PrepareForExpansion()
		{
			_Namespaces.Clear();
			Hashtable NamespaceHash = new Hashtable();
			for(int i = 0; i < _OriginalSequence.Length; i++)
			{
				string segment = _OriginalSequence[i];
				if(segment.StartsWith("?"))
				{
					string variableOnly = segment.Substring(1, segment.Length - 2);
					string replaceText = string.Empty;
                    ReplaceSequenceItemHandler handler = _ReplaceSequence[i];
					if (handler != null)
					{
                        replaceText = handler();
                    }
                    if (!string.IsNullOrEmpty(replaceText))
						SolriNex.Strings.Get("Set", variableOnly + "," + replaceText);
					if(!string.IsNullOrEmpty(_FullNameReplaceSequence[i]))
						SolriNex.Strings.Get("Set", variableOnly + ".FullName," + _FullNameReplaceSequence[i]);
				}
				// If the full name reference of a segment is meant to be used for namespace finding for a dynamic list...
				// And if the replace item IS the result of a dynamic list EXPANSION and not simply the segment expression
				//... then get the namespace from the result of the expansion and add it for declaration.
				if (_ShouldAddNamespaces && _FullNameReplaceSequence[i] != null && _FullNameReplaceSequence[i] != string.Empty)
				{
					string ns = SolriNex.Source.GetNamespacePart(_FullNameReplaceSequence[i]);
					if ((ns != null) && (ns.Length != 0) && (!NamespaceHash.ContainsKey(ns)))
					{
						NamespaceHash.Add(ns, ns);
						_Namespaces.Add(ns);
					}
				}
			}
		}

		/// <summary>
		/// Declares every collected namespace and then clears the list and the flag, so a second
		/// call without PrepareForExpansion declares nothing.
		/// </summary>
		public virtual void DeclareNamespaces()
		{
			for(int i = 0; i < _Namespaces.Count; i++)
			{
				string ns = (string)_Namespaces[i];
				if((ns != null) && (ns != string.Empty))
				{
					SolriNex.Source.DeclareNamespaceReference(ns);
				}
			}
			_Namespaces.Clear();
            _ShouldAddNamespaces = false;
		}
		
		public string[] OriginalSequence { get { return _OriginalSequence; } }
		public string[] MatchSequence { get { return _MatchSequence; } }
		public string[] ReplaceSequence { get { return GetAllReplaceSequenceItems(); } }
		public string[] KeySequence { get { return _KeySequence; } }
	}
}
