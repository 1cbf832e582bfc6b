using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
#if !BUILDER
using EnvDTE;
using VSLangProj;
#endif
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.ZenmeRix.AssemblyResolver;
using DevExpress.Xml;
using DevExpress.ZenmeRix.MetaData.Microsoft;
using System.Collections.Specialized;
using System.Diagnostics.CodeAnalysis;
using System.Xml.XPath;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SourceTreeResolver : ISourceTreeResolver {
		public IElementCollection FindElementDeclarations(IElement element) {
			if (element is IMethodCallStatement) {
				// Check for Method() or foo.Method()
				IMethodCallStatement methodCall = element as IMethodCallStatement;
				if (methodCall.Source is IMethodReferenceExpression) {
					IExpressionCollection coll = methodCall.Arguments;
					return FindMethodDeclarations((IMethodReferenceExpression)methodCall.Source, coll);
				} else if (methodCall.Source != null) {
					IElement type = ResolveDelegateMethodCallType(methodCall.Source);
					if (type != null) {
						return new IElementCollection() { type };
					}
				}
			}
			if (element is IMethodReferenceExpression) {
				IExpressionCollection arguments = GetArguments((IMethodReferenceExpression)element);
				IElementCollection decls = FindMethodDeclarations((IMethodReferenceExpression)element, arguments);
				if (decls != null && decls.Count > 0)
					return decls;
				decls = FindDeclarationForExpression((IExpression)element);
				if (decls != null && decls.Count == 1) {
					IElement type = decls[0];
					if (type is ITypeElement || ElementFilters.IsConstructor(type))
						return decls;
					if (type is IPropertyElement)
						return decls;
					if (type is IEventElement)
						return decls;
				}

				return null;
			} else if (element is IConstructorInitializerElement) {
				IConstructorInitializerElement ctorInit = (IConstructorInitializerElement)element;
				return FindConstructors(ctorInit, ctorInit.Arguments);
			} else if (element is IObjectCreationExpression)
				return FindElementDeclarations((IObjectCreationExpression)element);
			else {
				IElementCollection coll = new IElementCollection();
				if (element is IExpression) {
					IExpression target = (IExpression)element;
					return FindDeclarationForExpression(target);
				} else if (element is IAttributeElement) {
					return FindDeclaration(element, ((IAttributeElement)element).Arguments);
				} else if (element is IHtmlAttribute) {
					return FindHtmlAttributeValueDeclaration((IHtmlAttribute)element);
				} else if (DeclarationTester.DeclarationIsValid(element))
					coll.Add(element);
				return coll;
			}
		}

		public IElement FindLocalDeclaration(IElement element) {
			if (element == null) {
				return null;
			}
			IElement declaration = FindLocalDeclaration(element, LiteModelUtils.GetSignaturePart(element));
			if (!(declaration is ILocalDeclaration)) {
				return null;
			}
			ILocalDeclaration localDeclaration = (ILocalDeclaration)declaration;
			if (!DeclarationTester.IsSuitableForLocalReference(localDeclaration, element)) {
				return null;
			}
			return localDeclaration;
		}

		private bool IsInsideQueryTranslation(IElement start) {
			IQueryExpression expression= start.GetParent(LanguageElementType.QueryExpression) as IQueryExpression;
			if (expression == null) 
				return false;
			IExpression translation = expression.Translation;
			if (translation == null)
				return false;
			return start.IsParentedBy(translation);
		}

		private bool IsInsideLambdaExpression(IElement start) {
			ILambdaExpression expression= start.GetParent(LanguageElementType.LambdaExpression, LanguageElementType.AnonymousMethodExpression) as ILambdaExpression;
			return expression != null;
		}

		private bool CanUseLocalsCache(IElement start) {
			if (start == null) {
				return true;
			}
			if (ParserServices.SupportsPrototypesAndImplementations(start)) {
				return false;
			}
			if (IsInsideQueryTranslation(start)) {
				return false;
			}
			if (IsInsideLambdaExpression(start)) {
				return false;
			}
			return true;
		}

		public IElement FindLocalDeclaration(IElement start, string name) {
			LocalDeclarationCache cache = GetLocalDeclarationCache(start);
			SiblingHelper helper = null;
			IResolvingCache resolvingCache = GetResolvingCache();
			if (resolvingCache != null)
				helper = resolvingCache.GetSiblingHelper(start);
			if (cache == null) {
				return LiteModelUtils.FindLocalDeclaration(start, name, helper);
			}
			if (CanUseLocalsCache(start)) {
				IElement declaration = cache.FindDeclaration(start, name);
				if (declaration != null) {
					return declaration;
				}
			}
			return LiteModelUtils.FindLocalDeclaration(start, name, helper);
		}

		public IElement FindFieldDeclaration(IElement element) {
			return LiteModelUtils.FindFieldDeclaration(element);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression) {
			IElement typeAccessExpr;
			return FindDeclarationForExpression(expression, out typeAccessExpr);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression, bool filterByArguments) {
			IElement typeAccessExpr;
			return FindDeclarationForExpression(expression, filterByArguments, out typeAccessExpr, true);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression, bool filterByArguments, bool resolveMethodGroup) {
			IElement typeAccessExpr;
			return FindDeclarationForExpression(expression, filterByArguments, out typeAccessExpr, resolveMethodGroup);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression, out IElement sourceType) {
			return FindDeclarationForExpression(expression, true, out sourceType, true);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression, bool filterByArguments, out IElement sourceType) {
			return FindDeclarationForExpression(expression, filterByArguments, out sourceType, true);
		}

		public IElementCollection FindDeclarationForExpression(IExpression expression, bool filterByArguments, out IElement sourceType, bool resolveMethodGroup) {
			sourceType = null;
			IElementCollection result = new IElementCollection();

			if (expression is IElementReferenceExpression || expression is IMethodReferenceExpression) {
				IExpressionCollection arguments = GetArguments(expression);
				IElementCollection declarations = FindDeclarationForQualifiedExpression(expression, arguments, out sourceType, filterByArguments, resolveMethodGroup);
				if (declarations != null && declarations.Count > 0)
					return declarations;
				else if (expression is IMethodReferenceExpression
					|| (expression is IElementReferenceExpression && sourceType != null)
					) {
					// Fall back to extension method declarations.
					declarations = FindExtensionMethodDeclarations(expression, arguments, filterByArguments, true);
					if (declarations != null && declarations.Count > 0)
						return declarations;
				}
			} else if (expression is ITypeReferenceExpression) {
				return FindDeclarationForQualifiedExpression(expression, null, false, false);
			} else if (expression is IThisReferenceExpression || expression is IBaseReferenceExpression) {
				IElement declaration = FindThisOrBaseReference(expression);
				result = new IElementCollection();
				if (declaration != null)
					result.Add(declaration);
				return result;
			} else if (expression is IMethodCallExpression) {
				IMethodCallExpression methodCall = (IMethodCallExpression)expression;
				IMethodReferenceExpression methodReference = methodCall.Source as IMethodReferenceExpression;
				if (methodReference == null)
					return result;
				IElementCollection declarations = FindMethodDeclarations(methodReference, methodCall.Arguments, false, filterByArguments);
				if (declarations != null && declarations.Count > 0)
					return declarations;
				return FindDeclarationForQualifiedExpression(methodReference, methodCall.Arguments, out sourceType, false);
			} else if (expression is IIndexerExpression) {
				IIndexerExpression indexer = (IIndexerExpression)expression;
				IElement declaration = FindIndexerDeclaration(indexer);
				if (declaration != null)
					result.Add(declaration);
				return result;
			} else if (expression  is IMemberInitializerExpression) {
				var container = expression.GetParent(LanguageElementType.ObjectCreationExpression, LanguageElementType.ArrayCreationExpression) as IExpression;
				if(container == null)
					return null;
				var type = ResolveExpression(container);
				if(type == null)
					return null;
				var name = LiteModelUtils.GetSignaturePart(expression);
				return FindDeclarationsInContext(type, expression, null, name);
			}
			return null;
		}

		public IElementCollection FindAllPartialDeclarations(IElement element) {
			if (element == null) {
				return IElementCollection.Empty;
			}
			IElementCollection result = new IElementCollection();
			IProjectElement project = GetProject(element);
			if (project == null) {
				result.Add(element);
				return result;
			}
			result.Add(element);
			return result;
		}

		public IElement FindFirstDeclaration(IExpression expression) {
			IElementCollection result = FindDeclarationForExpression(expression);
			if (result == null || result.Count == 0) {
				return null;
			}
			return result[0];
		}

		public IElementCollection FindMethodDeclarations(IMethodReferenceExpression element, IExpressionCollection arguments) {
			return FindMethodDeclarations(element, arguments, false);
		}

		public IElementCollection FindMethodDeclarations(IMethodReferenceExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass) {
			return FindMethodDeclarations((IExpression)element, arguments, searchOnlyInCurrentClass);
		}

		public IElementCollection FindMethodDeclarations(IExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass) {
			return FindMethodDeclarations(element, arguments, searchOnlyInCurrentClass, true);
		}

		public IElementCollection FindMethodDeclarations(IExpression element, bool searchOnlyInCurrentClass) {
			return FindMethodDeclarations(element, null, searchOnlyInCurrentClass, false);
		}

		private void AddRange(IElementCollection coll, Hashtable keys, IElementCollection elements) {
			if (coll == null || keys == null || elements == null)
				return;
			int count = elements.Count;
			for (int i = 0; i < count; i++) {
				IElement element = elements[i];
				if (keys.ContainsKey(element))
					continue;
				keys.Add(element, null);
				coll.Add(element);
			}
		}

		public IElementCollection FindMethodDeclarations(IExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass, bool filterByArguments) {
			if (element == null)
				return null;
			IElementCollection instanceMembersDeclarations = FindInstanceMemberDeclarations(element, arguments, searchOnlyInCurrentClass, filterByArguments);
			if (instanceMembersDeclarations != null && instanceMembersDeclarations.Count > 0)
				return instanceMembersDeclarations;
			return FindExtensionMethodDeclarations(element, arguments, filterByArguments, false);
		}
		
		public IElementCollection FindMethodOrDelegateDeclarations(IExpression element, IExpressionCollection arguments) {
			if (element == null) {
				return null;
			}
			IElementCollection result = FindDeclarationForExpression(element);
			return FindMethodOrDelegateDeclarations(element, result, arguments);
		}

		public IElementCollection FindMethodOrDelegateDeclarations(IElement start, IElementCollection elements, IExpressionCollection arguments) {
			if (elements == null) {
				return null;
			}
			IElementCollection result = elements;
			if (result == null || result.Count == 0) {
				return null;
			}
			for (int i = 0; i < result.Count; i++) {
				IElement e = result[i];
				if (!(e is IMethodElement)) {
					IElement type = ResolveElementType(e);
					if (type != null && type is IDelegateElement) {
						result[i] = type;
					}
				}
			}				
			return FilterMembers(start, result, arguments);
		}

		public IElementCollection FindConstructors(IObjectCreationExpression element, IExpressionCollection arguments) {
			if (element == null) {
				return null;
			}
			IElement type = ResolveExpression(element);
			if (type == null) {
				return null;
			}
			return FindConstructorsInType(element, type, arguments);
		}

		public IElementCollection FindConstructors(ITypeElement type, IExpressionCollection arguments) {
			return FindConstructors(null, type, arguments);
		}

		public IElementCollection FindConstructors(IConstructorInitializerElement element, IExpressionCollection arguments) {
			if (element == null) {
				return null;
			}
			var previousProject = _ActiveProject;
			var previousCaseSensitiveLanguage = _IsCaseSensitiveLanguage;
			try {
				var activeProject = element.Project;
				if (activeProject != null) {
					_ActiveProject = new WeakReference(activeProject);
				}
				_IsCaseSensitiveLanguage = ParserServices.IsCaseSensitiveLanguage(element);
				ITypeElement declaringType = null;
				switch (element.Target) {
					case InitializerTarget.This:
						declaringType = FindThisType(element) as ITypeElement;
						break;
					case InitializerTarget.Base:
						declaringType = FindBaseType(element) as ITypeElement;
						break;
				}
				if (declaringType == null) {
					return null;
				}
				IElementCollection coll = LiteModelUtils.GetConstructorsFromType(this, declaringType);
				while ((coll == null || coll.Count == 0) //no constructors
					&& element.Target == InitializerTarget.Base) { //e.g. base()
					declaringType = ResolveTypeAncestor(declaringType) as ITypeElement;
					if (declaringType == null) {
						break;
					}
					coll = LiteModelUtils.GetConstructorsFromType(this, declaringType);
				}
				if (coll != null) {
					coll = FilterMembers(element, coll, arguments);
				}
				if (coll != null && coll.Count > 0) {
					return coll;
				}
				if(declaringType is IStructElement || declaringType is IEnumerationElement) {
					if (arguments == null || arguments.Count == 0) {
						return new IElementCollection() { declaringType };
					}
				}
				return null;
			} finally {
				_ActiveProject = previousProject;
				_IsCaseSensitiveLanguage = previousCaseSensitiveLanguage;
			}
		}
		
		public IElementCollection FindConstructors(IElement start, ITypeElement type, IExpressionCollection arguments) {
			return FindConstructorsInType(start, type, arguments);
		}

		private IElementCollection FindConstructorsInType(IElement start, IElement type, IExpressionCollection arguments) {
			if (type == null) {
				return null;
			}
			IElementCollection coll = LiteModelUtils.GetConstructorsFromType(this, type);
			if (arguments == null || arguments.Count == 0)
				if (coll == null || coll.Count == 0) {
					IElement defaultConstructor = LiteModelUtils.GetDefaultConstructor(this, type);
					if (defaultConstructor == null)
						return null;
					coll = new IElementCollection();
					coll.Add(defaultConstructor);
				}

			IExpression expr = start as IExpression;
			if (expr == null)
				return FilterMembers(start, coll, arguments, true);
			else
				return ActivateAndFilterByArguments(coll, expr, arguments, true, true);
		}

		public IElementCollection FindConstructors(IMethodReferenceExpression reference, IExpressionCollection arguments) {
			if (reference == null) {
				return null;
			}
			ITypeElement type = FindTypeOrNamespace(reference) as ITypeElement;
			if (type == null) {
				return null;
			}
			IElementCollection constructors = LiteModelUtils.GetConstructorsFromType(this, type);
			return FilterMembers(reference, constructors, arguments);
		}
		
		public bool IsDeclarationOverriden(IElement declaration, IElement target) {
			if (declaration == null || target == null) {
				return false;
			}
			if (!ElementFilters.IsMember(declaration)) {
				return false;
			}
			IMemberElement declMember = declaration as IMemberElement;
			if (declMember == null) {
				return false;
			}
			IMemberElement targetMember = target as IMemberElement;
			if (targetMember == null) {
				return false;
			}
			ITypeElement declMemberParentType = declaration.ParentType;
			ITypeElement targetParentType = target.ParentType;
			if (declMemberParentType == null || targetParentType == null) {
				return false;
			}
			if (!targetParentType.DescendsFrom(declMemberParentType)) {
				return false;
			}
			IMemberElement baseMember = GetBaseMember(declMember);
			IMemberElement targetBase = GetBaseMember(targetMember);
			if (baseMember == null || targetBase == null) {
				return false;
			}
			return LiteModelUtils.DeclarationsMatch(this, baseMember, targetBase, false);
		}

		public IMemberElement GetBaseMember(IMemberElement target) {
			IMemberElement result = target;
			if (target == null) {
				return result;
			}
			if ((target).IsAbstract || CheckBaseMemberVirtualModifier(target)) {
				return result;
			}
			if (IsNewMember(target)) {
				return null;
			}
			ITypeElement parentType = GetParentType(target);
			if (parentType == null) {
				return result;
			}
			return GetBaseMember(parentType, target);
		}

		public IElement FindMatchingMember(IElementCollection members, IMemberElement member) {
			return FindMatchingMember(members, member, false);
		}
		
		public IElement FindMatchingMember(IElementCollection members, IMemberElement member, bool ignoreInterfaceName) {
			if (member == null || members == null || members.Count == 0) {
				return null;
			}
			foreach (IMemberElement element in members) {
				if (element == null) {
					continue;
				}
				IMemberElement activatedMember = GetActivatedMember(member, element);
				if(activatedMember == null) {
					continue;
				}
				if (SignatureHelper.SignaturesMatch(this, element as IWithParameters, activatedMember as IWithParameters, ignoreInterfaceName)) {
					return element;
				}
			}
			return null;
		}

		public IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member) {
			return FindMatchingMembers(members, member, false);
		}
		
		public IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, bool ignoreInterfaceName) {
			return FindMatchingMembers(members, member, ignoreInterfaceName, false);
		}

		private bool CanCompareSignaturesWithDifferentNames(IMemberElement active, IMemberElement target) {
			if (active == null || target == null) {
				return false;
			}						
			if (!(active.Parent is IInterfaceElement)) {
				return false;
			}
			if (!target.IsExplicitInterfaceMember || target.Implements == null || target.Implements.Count == 0) {
				return false;
			}
			if (string.Compare(active.Name, target.Name, true) == 0) {
				return false;
			}
			return true;
		}

		private bool SignatureMatchWithNewName(IMemberElement firstMember, IMemberElement secondMember, string newName, bool ignoreInterfaceName) {
			if(firstMember == null || secondMember == null) {
				return false;
			}
			IElement member = secondMember.Clone() as IMemberElement;
			if(member == null) {
				return false;
			}
			IElementModifier memberModifier = member as IElementModifier;
			if(memberModifier == null) {
				return false;
			}
			memberModifier.SetParent(secondMember.Parent);
			memberModifier.SetName(newName);
			IWithParameters parametrizedFirstMember = firstMember as IWithParameters;
			IWithParameters parametrizedSecondMember = member as IWithParameters;
			if(parametrizedFirstMember == null || parametrizedSecondMember == null) {
				return false;
			}
			return SignatureHelper.SignaturesMatch(this, parametrizedFirstMember, parametrizedSecondMember, ignoreInterfaceName);
		}

		private IMemberElement GetActivatedMember(IMemberElement member, IMemberElement element) {
			if(member == null || element == null) {
				return member;
			}
			IGenericElement genericElement = element as IGenericElement;
			if(genericElement == null) {
				return member;
			}
			ITypeParameterCollection typeParameters = genericElement.TypeParameters;
			if(typeParameters == null || typeParameters.Count == 0) {
				return member;
			}
			ITypeReferenceExpressionCollectionImpl typeArguments = new ITypeReferenceExpressionCollectionImpl();
			foreach(ITypeParameter parameter in typeParameters) {
				ITypeReferenceExpression typeReference = TypeInferenceHelper.CreateTypeReference(parameter);
				if(typeReference != null) {
					typeArguments.Add(typeReference);
				}
			}
			return GenericElementActivator.ActivateMemberIfNeeded (this,  member, null, typeArguments, null);
		}

		public IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, bool ignoreInterfaceName, bool checkExplicitMembers) {
			return FindMatchingMembers(members, member, null, ignoreInterfaceName, checkExplicitMembers);
		}

		public IElementCollection FindMatchingMembers(IElementCollection members, IMemberElement member, string implementedMemberName, bool ignoreInterfaceName, bool checkExplicitMembers) {
			if (members == null || members.Count == 0) {
				return null;
			}
			IElementCollection result = new IElementCollection();
			int count = members.Count;
			for (int i = 0; i < count; i++) {
				IMemberElement m = members[i] as IMemberElement;
				if(m == null) {
					continue;
				}
				IMemberElement activatedMember = GetActivatedMember(member, m);
				if(activatedMember == null) {
					continue;
				}
				var m1 = m as IWithParameters;
				var m2 = activatedMember as IWithParameters;
				if (m1 != null && m2 != null) {
					if (SignatureHelper.SignaturesMatch(this, m1, m2, ignoreInterfaceName)) {
						result.Add(m);
					} else if (checkExplicitMembers && CanCompareSignaturesWithDifferentNames(activatedMember, m)) {
						foreach (IExpression expr in m.Implements) {
							string possibleNewName = expr.Name;
							if (SignatureMatchWithNewName(activatedMember, m, possibleNewName, ignoreInterfaceName)) {
								result.Add(m);
								break;
							}
						}
					} else if (!string.IsNullOrEmpty(implementedMemberName) && SignatureMatchWithNewName(m, activatedMember, implementedMemberName, ignoreInterfaceName)) {
						result.Add(m);
						break;
					}
				} else {
					string signature = LiteModelUtils.GetSignaturePart(m);
					string signature2 = LiteModelUtils.GetSignaturePart(member);
					if (string.Compare(signature, signature2, !IsLanguageCaseSensitive(m)) == 0) {
						result.Add(m);
					}
				}
			}
			return result;
		}
		
		public ArrayList ResolveAncestorInterfaces(ITypeElement type) {
			ArrayList result = new ArrayList();
			if (type == null) {
				return result;
			}
			ITypeElement[] baseTypes = ResolveBaseTypes(type);
			if (baseTypes == null) {
				return result;
			}
			int count = baseTypes.Length;
			for (int i = 0; i < count; i++) {
				if(baseTypes[i] is IInterfaceElement) {
					result.Add(baseTypes[i]);
				}
			}
			return result;
		}
		
		public IElement ResolveTypeAncestor(ITypeElement type) {
			if (type == null) {
				return null;
			}
			IElement result = null;
			ITypeReferenceExpression ancestor = type.PrimaryAncestor;
			if (ancestor != null) {
				result = ResolveExpression(ancestor);
			}
			if (IsClassOrStruct(result)) {
				return result;
			}
			result = FindAncestorClassOrStruct(type, type.SecondaryAncestors);
			if (result != null) {
				return result;
			}
			return ResolveSystemObject(type);
		}

		public ITypeElement[] ResolveBaseTypes(ITypeElement type) {
			ITypeElement[] result = GetBaseTypesFromCache(type);
			if(result != null)
				return result;
			result = ResolveBaseTypesInternal(type);
			AddToBaseTypesCache(type, result);
			return result;
		}

		public ITypeElement[] ResolveAllBaseTypes(ITypeElement type) {
			ArrayList result = new ArrayList();
			Hashtable hash = new Hashtable();
			ResolveAllBaseTypes(result, hash, type);
			return (ITypeElement[])result.ToArray(typeof(ITypeElement));
		}

		public ArrayList ResolveList(IElement element, StringCollection simpleNames) {
			ArrayList result = new ArrayList();
			if (element == null || simpleNames == null || simpleNames.Count == 0) {
				return result;
			}
			int count = simpleNames.Count;
			for (int i = 0; i < count; i++) {
				string simpleName = simpleNames[i];
				if (simpleName == null || simpleName.Length == 0) {
					continue;
				}
				IElement resolveResult = ResolveFirst(element, simpleName);
				if (resolveResult != null) {
					result.Add(resolveResult);
				}
			}
			return result;
		}

		public IElement ResolveFirst(IElement start, string fullName) {
			return ResolveFirst(start, fullName, false);
		}

		public IElement ResolveFirst(IElement start, string fullName, bool isNamespace) {
			ArrayList result = Resolve(start, fullName, isNamespace);
			if (result == null || result.Count == 0) {
				return null;
			}
			return (IElement)result[0];
		}

		public IElement ResolveElementType(IElement element) {
			if (element == null) {
				return null;
			}
			if (LiteModelUtils.IsTypeDeclaration(element)) {
				return element;
			}
			if (LiteModelUtils.IsNamespace(element)) {
				return element;
			}
			return ResolveElementTypeInternal(element);
		}

		private bool HasNamespaceOrTypeReferenceSource(IElement start) {
			if (start == null)
				return false;
			IReferenceExpression referenceExpression = start as IReferenceExpression;
			if (referenceExpression == null)
				return false;
			IReferenceExpression referenceSource = referenceExpression.Source as IReferenceExpression;
			if (referenceSource == null)
				return false;
			IElement sourceDeclaration = FindFirstElementDeclaration(referenceSource);
			return ElementFilters.IsTypeOrNamespace(sourceDeclaration);
		}

		public bool IsTypeReference(IElement type, IElement start) {
			lock (this) {
				if (type == null || start == null) {
					return false;
				}
				var previousProject = _ActiveProject;
				var previousCaseSensitiveLanguage = _IsCaseSensitiveLanguage;
				var previousInVisualBasic = _IsInVisualBasic;
				try {
					var activeProject = start.Project;
					if (activeProject != null) {
						_ActiveProject = new WeakReference(activeProject);
					}
					_IsCaseSensitiveLanguage = ParserServices.IsCaseSensitiveLanguage(start);
					_IsInVisualBasic = ParserServices.IsInVisualBasic(start);
					


					if (type == null || start == null) {
						return false;
					}
					if (start is ITypeReferenceExpression) {
						return true;
					}
					if (!(start is IReferenceExpression)) {
						return false;
					}
					if (ElementFilters.IsLocal(type)) {
						return false;
					}
					string signature = LiteModelUtils.GetSignaturePart(type);
					if (ElementFilters.IsType(type)) {
						if (HasNamespaceOrTypeReferenceSource(start))
							return true;
						IElementCollection decls = FindAllMembersExceptConstructors(start, start as IExpression, signature);
						if (decls == null || decls.Count == 0) {
							return true;
						}
						IElementCollection coll = ElementFilters.Type.Apply(decls);
						if (coll != null && coll.Count > 0) {
							return true;
						}
						IElement declaration = FindMemberByReturnType(decls, type);
						if (declaration == null) {
							return false;
						}
					} else {
						type = ResolveElementType(type);
						if (type == null) {
							return false;
						}
						bool caseSensitive = LiteModelUtils.IsCaseSensitive(start);
						if (!LiteModelUtils.NamesMatch(type, signature, caseSensitive)) {
							return false;
						}
					}
					IReferenceExpression parentRefExpr = GetParentReferenceExpression(start);
					if (parentRefExpr == null) {
						return false;
					}
					string sourceSignature = LiteModelUtils.GetSignaturePart(parentRefExpr);
					if (String.IsNullOrEmpty(sourceSignature)) {
						return false;
					}

					IElementCollection declarations = FindAllMembers(type, parentRefExpr, GetArguments(parentRefExpr), sourceSignature, true, true);
					return ContainsTypeAccessedElement(declarations);
				} finally {
					_ActiveProject = previousProject;
					_IsCaseSensitiveLanguage = previousCaseSensitiveLanguage;
					_IsInVisualBasic = previousInVisualBasic;
				}
			}
		}
		
		public ITypeElement ResolveCoreType(IElement start, string typeName) {
			if (start == null) {
				return null;
			}
			bool isCaseSensitive = IsLanguageCaseSensitive(start);
			ProjectElement project = GetProject(start) as ProjectElement;
			if (project == null || project.SourceModel == null) {
				return null;
			}
			AssemblyReference coreAssembly = project.SourceModel.CoreAssembly;
			if (coreAssembly == null) {
				return project.FindElementByFullName(typeName, true, Options.CacheElementsFromAssemblies, isCaseSensitive) as ITypeElement;
			}
			return coreAssembly.FindElementByFullName(typeName, true, isCaseSensitive) as ITypeElement;
		}

		public ITypeElement ResolveSystemObject(IElement start) {
			return ResolveCoreType(start, PrimitiveTypeUtils.GetFullTypeName(PrimitiveType.Object));
		}

		public ITypeElement ResolveSystemString(IElement start) {
			return ResolveCoreType(start, PrimitiveTypeUtils.GetFullTypeName(PrimitiveType.String));
		}

		public ITypeElement ResolveSystemArray(IElement start) {
			return ResolveCoreType(start, "System.Array");
		}

		public ITypeElement ResolveSystemValueType(IElement start) {
			return ResolveCoreType(start, "System.ValueType");
		}

		public ITypeElement ResolveSystemEnumType(IElement start) {
			return ResolveCoreType(start, "System.Enum");
		}
		
		public ITypeElement ResolveSystemDelegateType(IElement start) {
			return ResolveCoreType(start, "System.Delegate");
		}
		
		public ITypeElement ResolveSystemMultiCastDelegateType(IElement start) {
			return ResolveCoreType(start, "System.MulticastDelegate");
		}
		
		public ITypeElement ResolveSystemNullable(IElement start) {
			return ResolveCoreType(start, "System.Nullable`1");
		}
		
		public ITypeElement ResolveSystemGenericIEnumerable(IElement start) {
			return ResolveCoreType(start, "System.Collections.Generic.IEnumerable`1");
		}

		public IElement ResolveType(ITypeReferenceExpression typeRef) {
			return ResolveExpression(typeRef);
		}

		public IElement ResolveType(IElement start, string typeName) {
			IElementCollection resolvedTypes = ResolveTypes(start, typeName, true);
			if (resolvedTypes != null && resolvedTypes.Count > 0) {
				return resolvedTypes[0];
			}
			return null;
		}
	}
}
