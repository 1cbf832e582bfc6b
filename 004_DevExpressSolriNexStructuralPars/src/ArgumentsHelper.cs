/*
 * Supports overload resolution over a parsed code model: it finds the argument for a parameter by
 * position or by name, resolves argument and parameter types, tests whether an argument, lambda or
 * method group converts to a parameter, and ranks two candidate parameter types as -1, 0 or 1. For
 * integer constants it folds literals, const fields and locals, enum members, unary and binary
 * operators and Visual Basic Asc or AscW calls into a value, then asks which primitive types could
 * hold that value; GetMinimumArgumentTypes is the entry to that path. Parameter types are resolved
 * with assembly search switched on for the call, and can be memoized in a Hashtable the caller
 * owns. Lambdas are checked first by parameters and then by return type, and implicitly typed ones
 * are rebound through an activator delegate the caller supplies. No instance can be created, and
 * no state is kept between calls apart from caches supplied by the caller or the resolver.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser
{
    /// <summary>
    /// The private constructor below is the only instance member and nothing in the class calls it,
    /// so the class is used purely through its static methods.
    /// </summary>
    public sealed class ArgumentsHelper
    {
        private ArgumentsHelper()
        { }

        /// <summary>
        /// Tests one argument for the named form: after an optional direction wrapper is removed,
        /// it must be an IAttributeVariableInitializer whose left side is an element reference with
        /// a non-empty name that matches under LiteModelUtils.NamesMatch and the given case rule.
        /// The whole initializer is returned, not its right side, so callers get the named-argument
        /// node itself. Every other shape, and a null or empty name, gives null.
        /// </summary>
        private static IExpression FindArgumentByName(IExpression argument, string name, bool stripDirection, bool isCaseSensitive)
        {
            if (String.IsNullOrEmpty(name) || argument == null) return null;
            
            IExpression argumentExpression = GetArgumentExpression(argument, stripDirection);
            if (argumentExpression == null || !(argumentExpression is IAttributeVariableInitializer)) return null;
            
            IAttributeVariableInitializer attributeInitializer = argumentExpression as IAttributeVariableInitializer;
            if (attributeInitializer.LeftSide == null || !(attributeInitializer.LeftSide is IElementReferenceExpression)) return null;
            
            IElementReferenceExpression left = attributeInitializer.LeftSide as IElementReferenceExpression;
            if (left == null || String.IsNullOrEmpty(left.Name)) return null;

            if (LiteModelUtils.NamesMatch(left.Name, name, isCaseSensitive)) return argumentExpression;
            
            return null;
        }

        /// <summary>
        /// Searches a call's arguments for a named argument. The slot at paramNumber is probed
        /// first and then every slot from index 0 in order, and the first match wins, so a named
        /// argument in the preferred slot beats a same-named one earlier in the list. A negative or
        /// out-of-range paramNumber only skips the first probe; null or empty arguments give null.
        /// </summary>
        private static IExpression FindArgumentByName(string name, IExpressionCollection arguments, bool stripDirection, bool isCaseSensitive, int paramNumber)
        {
            if (String.IsNullOrEmpty(name) || arguments == null || arguments.Count == 0) return null;
           
            if (paramNumber >= 0 && paramNumber < arguments.Count)
            {
                IExpression argumentByName = FindArgumentByName(arguments[paramNumber] , name, stripDirection, isCaseSensitive);
                if (argumentByName != null) return argumentByName;
            }
            for (int i = 0; i < arguments.Count; i++)
            {
                IExpression argumentByName = FindArgumentByName(arguments[i], name, stripDirection, isCaseSensitive);
                if (argumentByName != null) return argumentByName;
            }
            return null;
        }

        /// <summary>
        /// With stripDirection set, an IArgumentDirectionExpression is replaced by the expression
        /// it wraps; every other argument is returned unchanged, and so is a direction wrapper when
        /// stripDirection is false.
        /// </summary>
        private static IExpression GetArgumentExpression(IExpression argument, bool stripDirection)
        {
            if (argument == null) return null;
            if (stripDirection && argument is IArgumentDirectionExpression) return ((IArgumentDirectionExpression)argument).Expression; 
            return argument;
        }

        /// <summary>
        /// Resolves the type a parameter is matched against. SearchInAssemblies is forced on for
        /// the lookup, and the finally block puts back its previous value, so the resolver's
        /// options are restored even if resolution throws. For a params parameter the array's
        /// element type is used, so an int[] params parameter resolves to int; other parameters go
        /// through the resolver's own ResolveElementType. A null resolver gives null, and param
        /// must be non-null.
        /// </summary>
        public static IElement ResolveElementType(ISourceTreeResolver resolver, IParameterElement param)
        {
            if (resolver == null) return null;
            bool originalValue = resolver.Options.SearchInAssemblies;
            resolver.Options.SearchInAssemblies = true;
            try
            {
                if (param.IsParamArray)
                {
                    ITypeReferenceExpression type = param.Type;
                    if (type == null) return null;
                    if (type.IsArrayType) type = type.BaseType;
                    return resolver.ResolveType(type);
                }
                else return resolver.ResolveElementType(param);
            }
            finally
            {
                resolver.Options.SearchInAssemblies = originalValue;
            }
        }

        /// <summary>
        /// Memoizes ResolveElementType per parameter in the caller's Hashtable. A null result is
        /// stored too, and ContainsKey rather than a null test decides a hit, so an unresolvable
        /// parameter is resolved at most once per cache and Add never meets an existing key. With a
        /// null cache every call resolves afresh.
        /// </summary>
        private static IElement ResolveElementType(ISourceTreeResolver resolver, Hashtable typesCache, IParameterElement param)
        {
            if (typesCache == null) return ResolveElementType(resolver, param);

            IElement result = null;
            if (typesCache.ContainsKey(param)) result = typesCache[param] as IElement;
            else
            {
                result = ResolveElementType(resolver, param);
                typesCache.Add(param, result);
            }

            return result;
        }

        /// <summary>
        /// Returns true as soon as any type argument in the collection refers to one of generic's
        /// type parameters, leaving each check to the type reference's own UsesTypeParameters; an
        /// empty collection gives false.
        /// </summary>
        private static bool UsesTypeParameters(IGenericElement generic, ITypeReferenceExpressionCollection types)
        {
            foreach (ITypeReferenceExpression type in types)
                if (type.UsesTypeParameters(generic))
                    return true;
            return false;
        }

        /// <summary>
        /// Compares name with each declared type parameter of generic by ordinal, case-sensitive
        /// string equality; a null or non-generic element gives false.
        /// </summary>
        private static bool ContainsTypeParameter(IGenericElement generic, string name)
        {
            if (generic == null || !generic.IsGeneric) return false;

            foreach (ITypeParameter typeParameter in generic.TypeParameters)
                if (typeParameter.Name == name)
                    return true;

            return false;
        }

        /// <summary>
        /// Works out which primitive types a binary operator's result may have, from the candidate
        /// types of each operand. Arithmetic operators keep the types both sides share, in the left
        /// list's order: Add with left {Int, UInt, Long} and right {Long, Int} gives {Int, Long}.
        /// Bitwise operators take the same intersection and then drop Decimal, Double and Single.
        /// Any operator not listed, such as a comparison, yields an empty list.
        /// </summary>
        private static List<PrimitiveType> GetTypeBinaryExpression(BinaryOperatorType binaryOperator, List<PrimitiveType> leftSideTypes, List<PrimitiveType> rightSideTypes)
        {
            List<PrimitiveType> types = new List<PrimitiveType>();
            switch (binaryOperator)
            {
                case BinaryOperatorType.Add:
                case BinaryOperatorType.Divide:
                case BinaryOperatorType.Modulus:
                case BinaryOperatorType.Multiply:
                case BinaryOperatorType.Subtract:
                    foreach (PrimitiveType primitiveType in leftSideTypes)
                    {
                        if (rightSideTypes.Contains(primitiveType))
                            types.Add(primitiveType);
                    }   
                    break;
                
                case BinaryOperatorType.BitwiseAnd:
                case BinaryOperatorType.BitwiseOr:
                case BinaryOperatorType.ExclusiveOr:
                    foreach (PrimitiveType primitiveType in leftSideTypes)
                    {
                        if (rightSideTypes.Contains(primitiveType))
                            types.Add(primitiveType);
                    }                  
                    
                    if (types.Contains(PrimitiveType.Decimal)) types.Remove(PrimitiveType.Decimal);
                    if (types.Contains(PrimitiveType.Double))    types.Remove(PrimitiveType.Double);
                    if (types.Contains(PrimitiveType.Single))   types.Remove(PrimitiveType.Single);
                    
                    break;

                                   
                // A shift keeps Int, UInt, Long and ULong from the left side, in that fixed order,
                // and only when Int is among the right side's candidates; left {Long, Double} with
                // right {Int} gives {Long}, while right {Long} alone gives an empty list.
                case BinaryOperatorType.LeftShift:
                case BinaryOperatorType.RightShift:
                    if (rightSideTypes.Contains(PrimitiveType.Int))
                    {
                        if (leftSideTypes.Contains(PrimitiveType.Int))
                            types.Add(PrimitiveType.Int);
                        if (leftSideTypes.Contains(PrimitiveType.UInt))
                            types.Add(PrimitiveType.UInt);
                        if (leftSideTypes.Contains(PrimitiveType.Long))
                            types.Add(PrimitiveType.Long);
                        if (leftSideTypes.Contains(PrimitiveType.ULong))
                            types.Add(PrimitiveType.ULong);
                    }
                    break;
                //right side can be only with type 'Int'
            }
            return types;
        }

        /// <summary>
        /// Evaluates a binary operator on two constant values. Both operands must be boxed decimals
        /// or both boxed doubles; a mix, or any other type such as int or string, gives null.
        /// Arithmetic runs in that type, so a decimal division by zero throws
        /// DivideByZeroException, while a double one yields infinity or NaN. Bitwise operators and
        /// shifts need integral decimal operands and give null for doubles.
        /// </summary>
        private static object GetResultBinaryExpression(BinaryOperatorType binaryOperator, object leftValue, object rightValue)
        {
            bool isDecimal = false;
            bool isLong = false;
            bool isULong = false;
            bool rightArgInt = false;

            decimal leftValueDecimal = 0;
            decimal rightValueDecimal = 0;
            
            double leftValueDouble = 0;
            double rightValueDouble = 0;

            long leftValueLong = 0;
            long rightValueLong = 0;

            ulong leftValueULong = 0;
            ulong rightValueULong = 0;

            int rightValueInt = 0;

            if (leftValue is decimal && rightValue is decimal)
            {
                isDecimal = true;
                leftValueDecimal = (decimal)leftValue;
                rightValueDecimal = (decimal)rightValue;
            }
            else if (leftValue is double && rightValue is double)
            {
                leftValueDouble = (double)leftValue;
                rightValueDouble = (double)rightValue;  
            }
            else return null;
            
            
            // Integral operands are copied into long when both fit long and into ulong when both
            // fit ulong, as PrimitiveTypeUtils decides. Both flags can be set, and then the long
            // branch is taken below: 5 and 3 fit both, so 5 & 3 is computed as long and comes back
            // as decimal 1.
            if (isDecimal)
            {
                if (PrimitiveTypeUtils.IsLong(leftValueDecimal) && PrimitiveTypeUtils.IsLong(rightValueDecimal))
                {
                    isLong = true;
                    leftValueLong = (long)leftValueDecimal;
                    rightValueLong = (long)rightValueDecimal;
                }
                if (PrimitiveTypeUtils.IsULong(leftValueDecimal) && PrimitiveTypeUtils.IsULong(rightValueDecimal))
                {
                    isULong = true;
                    leftValueULong = (ulong)leftValueDecimal;
                    rightValueULong = (ulong)rightValueDecimal;
                }                
            }
            
            // The shift count is taken from the right value only when it fits int. For double
            // operands rightValueDecimal stays zero, but neither long flag is set then, so this
            // block is skipped.
            if (isLong || isULong)
            {
                if (PrimitiveTypeUtils.IsInt(rightValueDecimal))
                {
                    rightArgInt = true;
                    rightValueInt = (int)rightValueDecimal;
                }                
            }

            switch (binaryOperator)
            {
                case BinaryOperatorType.Add:
                    if (isDecimal) return leftValueDecimal + rightValueDecimal; else return leftValueDouble + rightValueDouble;
                
                case BinaryOperatorType.Subtract:
                    if (isDecimal) return leftValueDecimal - rightValueDecimal; else return leftValueDouble - rightValueDouble;
                
                case BinaryOperatorType.Multiply:
                    if (isDecimal) return leftValueDecimal * rightValueDecimal; else return leftValueDouble * rightValueDouble;
                
                case BinaryOperatorType.Divide:
                    if (isDecimal) return leftValueDecimal / rightValueDecimal; else return leftValueDouble / rightValueDouble;
                
                case BinaryOperatorType.Modulus:
                    if (isDecimal) return leftValueDecimal % rightValueDecimal; else return leftValueDouble % rightValueDouble;
               
                
                // Bitwise results are cast back to decimal, so they come out in the same boxed
                // decimal form as folded arithmetic on decimal constants.
                case BinaryOperatorType.BitwiseAnd:
                    if (isLong) return  (decimal)(leftValueLong & rightValueLong);
                    else if (isULong) return (decimal)(leftValueULong & rightValueULong);
                    else return null; //double not support
                
                case BinaryOperatorType.BitwiseOr:
                    if (isLong) return (decimal)(leftValueLong | rightValueLong);
                    else if (isULong) return (decimal)(leftValueULong | rightValueULong);
                    else return null; //double not support

                case BinaryOperatorType.ExclusiveOr:
                    if (isLong) return (decimal)(leftValueLong ^ rightValueLong);
                    else if (isULong) return (decimal)(leftValueULong ^ rightValueULong);
                    else return null; //double not support

                // Shifts return the boxed long or ulong itself rather than a decimal, so 1 << 4
                // comes back as long 16. C# masks the count to its low six bits for these types,
                // so a count of 65 acts as 1. A count outside the int range, or non-integral
                // operands, gives null.
                case BinaryOperatorType.RightShift:
                    if (rightArgInt && (isLong || isULong))
                    {
                        if (isLong) return leftValueLong >> rightValueInt;
                        else return leftValueULong >> rightValueInt;
                    }
                    return null;

                case BinaryOperatorType.LeftShift:
                    if (rightArgInt && (isLong || isULong))
                    {
                        if (isLong) return leftValueLong << rightValueInt;
                        else return leftValueULong << rightValueInt;
                    }
                    return null;
            }
            
            return null;
        }

        private static IPrimitiveExpression ReplaceBinaryOperatorForPrimitive(IExpression expression)
        {
            if (expression is IPrimitiveExpression)
                return (IPrimitiveExpression)expression;

            if (expression is IBinaryOperatorExpression)
            {
                IBinaryOperatorExpression binaryExpression = (IBinaryOperatorExpression)expression;

                IPrimitiveExpression left = ReplaceBinaryOperatorForPrimitive(binaryExpression.LeftSide);
                IPrimitiveExpression right = ReplaceBinaryOperatorForPrimitive(binaryExpression.RightSide);                
                if (left == null || right == null) return null;
        
                object result = GetResultBinaryExpression(binaryExpression.BinaryOperator, left.Value, right.Value);

                return new LitePrimitiveExpression(result);
            }

            return null;
        }

        /// <summary>
        /// Computes the candidate primitive types of an operand tree without evaluating it. Binary
        /// nodes combine their sides through GetTypeBinaryExpression, literals ask
        /// PrimitiveTypeUtils.GetBinaryOperatorPossibleTypes about their value and literal type,
        /// and any other expression is resolved and its type's full name mapped to one
        /// PrimitiveType. A missing side or an unresolvable leaf produces an empty list, which
        /// empties every result above it, since each operator case needs entries on both sides.
        /// resolver must be non-null once a non-literal leaf is reached.
        /// </summary>
        private static List<PrimitiveType> GetPartBinaryExpressionType(ISourceTreeResolver resolver, IExpression expression)
        {
            List<PrimitiveType> primitiveTypes = new List<PrimitiveType>();
            IBinaryOperatorExpression binaryExpression = expression as IBinaryOperatorExpression;
            if (binaryExpression != null)
            {
                IExpression leftSide = binaryExpression.LeftSide;
                IExpression rightSide = binaryExpression.RightSide;
                if (leftSide == null || rightSide == null) return primitiveTypes;

                List<PrimitiveType> leftSideTypes = GetPartBinaryExpressionType(resolver, leftSide);
                List<PrimitiveType> rightSideTypes = GetPartBinaryExpressionType(resolver, rightSide);
                if (leftSideTypes == null || rightSideTypes == null) return primitiveTypes;

                return GetTypeBinaryExpression(binaryExpression.BinaryOperator, leftSideTypes, rightSideTypes);
            }

            IPrimitiveExpression primitiveTypesExpression = expression as IPrimitiveExpression;
            if (primitiveTypesExpression != null)
            {
                return PrimitiveTypeUtils.GetBinaryOperatorPossibleTypes(primitiveTypesExpression.Value, primitiveTypesExpression.PrimitiveType);
            }

            if (expression == null) return primitiveTypes;

            IElement element = resolver.ResolveExpression(expression);
            if (element == null) return primitiveTypes;

            PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(element.FullName);
            primitiveTypes.Add(primitiveType);
            // An Int leaf that names a constant with a value from 0 to int.MaxValue also gets
            // UInt, added after Int, so a const int of 10 can still share a type with a uint
            // operand.
            if (primitiveType == PrimitiveType.Int) AppendTypesWithUIntForConstExpression(primitiveTypes, expression, resolver);
            
            return primitiveTypes;
        }

        /// <summary>
        /// Appends UInt when the expression refers to a constant whose folded value is a decimal in
        /// 0..int.MaxValue. Any step that finds no constant returns quietly. A value that is not a
        /// boxed decimal makes the unboxing cast throw, and the empty catch swallows that, so
        /// doubles and other kinds leave the list unchanged.
        /// </summary>
        private static void AppendTypesWithUIntForConstExpression(List<PrimitiveType> types, IExpression expression, ISourceTreeResolver resolver)
        {
            if (expression == null || resolver == null) return;

            IExpression initializationExpression = GetConstInitializationExpression(resolver, expression);
            if (initializationExpression == null) return;

            object value = GetConstValue(resolver, initializationExpression);
            if (value == null) return;
            
            try
            {
                decimal primitiveValue = (decimal)value;

                if (primitiveValue >= 0 && primitiveValue <= int.MaxValue)
                    types.Add(PrimitiveType.UInt);
            }
            catch
            { }
        }

        /// <summary>
        /// Reports whether an expression folds from literals alone. Each literal must have type
        /// Int, Long or Object, unary and binary operators need qualifying operands, and a
        /// reference qualifies only through the initializer of a constant it names. For a named
        /// argument only the value on the right is checked, not the name on the left. Every other
        /// form, and null, gives false.
        /// </summary>
        private static bool IsOnlyWithPrimitiveBinaryExpression(ISourceTreeResolver resolver, IExpression expression)
        {
            if (expression == null) return false;

            IPrimitiveExpression primitiveExpression = expression as IPrimitiveExpression;
            if (primitiveExpression != null) return CanUseConstantConversion(primitiveExpression.PrimitiveType);
                     
            if (expression is IBinaryOperatorExpression)
            {
                IBinaryOperatorExpression binaryExpression = (IBinaryOperatorExpression)expression;

                if (binaryExpression is IAttributeVariableInitializer)
                    return IsOnlyWithPrimitiveBinaryExpression(resolver, binaryExpression.RightSide);
                    
                return IsOnlyWithPrimitiveBinaryExpression(resolver, binaryExpression.LeftSide)
                        && IsOnlyWithPrimitiveBinaryExpression(resolver, binaryExpression.RightSide);
            }

            if (expression is IUnaryOperatorExpression)
            {
                IUnaryOperatorExpression unaryExpression = (IUnaryOperatorExpression)expression;

                return IsOnlyWithPrimitiveBinaryExpression(resolver, unaryExpression.Expression);
            }

            if (expression is IElementReferenceExpression)
            {
                IExpression initializer = GetConstInitializationExpression(resolver, expression);
                if (initializer != null) return IsOnlyWithPrimitiveBinaryExpression(resolver, initializer);
            }

            return false;
        }

        /// <summary>
        /// Folds an expression to a constant value. Literals yield their stored value, references
        /// follow a constant's initializer, unary minus negates a decimal or double, unary plus
        /// passes the value through, and binary operators go through GetResultBinaryExpression.
        /// Anything else, or any part that does not fold, gives null; a unary minus on another
        /// value kind breaks out of the switch and reaches the final return. Recursion follows
        /// constant chains, so with decimal literals const B = A * 2 where A = 3 folds to 6.
        /// </summary>
        private static object GetConstValue(ISourceTreeResolver resolver, IExpression expression)
        {
            if (expression is IPrimitiveExpression)
                return ((IPrimitiveExpression)expression).Value;

            if (expression is IElementReferenceExpression)
            {
                IExpression initializationExpression = GetConstInitializationExpression(resolver, expression);
                if (initializationExpression == null) return null;
                
                return GetConstValue(resolver, initializationExpression);
            }

            if (expression is IUnaryOperatorExpression)
            {
                IUnaryOperatorExpression unaryExpression = (IUnaryOperatorExpression)expression;

                object value = GetConstValue(resolver, unaryExpression.Expression);
                if (value == null) return null;

                switch (unaryExpression.UnaryOperator)
                {
                    case UnaryOperatorType.Subtraction:
                        if (value is decimal) return -(decimal)value;
                        if (value is double) return -(double)value;
                        break;
                    case UnaryOperatorType.Addition:
                        return value;
                }
            }

            if (expression is IBinaryOperatorExpression)
            {
                IBinaryOperatorExpression binaryExpression = (IBinaryOperatorExpression)expression;

                object leftValue = GetConstValue(resolver, binaryExpression.LeftSide);
                object rightValue = GetConstValue(resolver, binaryExpression.RightSide);

                if (leftValue != null && rightValue != null) 
                    return GetResultBinaryExpression(binaryExpression.BinaryOperator, leftValue, rightValue);
            }
            
            return null;
        }

        /// <summary>
        /// Computes the implicit value of an enum member by walking its enum's members in
        /// declaration order. The running value starts at 0, takes each earlier member's explicit
        /// literal when that unboxes as decimal, and rises by one after each earlier member. For
        /// enum { A, B = 5, C }, asking for C gives 1 after A, 6 after B, so C is 6. A literal that
        /// does not unbox as decimal skips that member without the increment, an explicit value
        /// that is not a literal counts as previous plus one, and the target's own value is never
        /// read.
        /// </summary>
        public static IExpression GetEnumElementValueExpression(IEnumElement enumElement)
        {
            if (enumElement == null) return null;
            
            ITypeElement parentEnum = enumElement.ParentType;
            if (parentEnum == null) return null;
            
            IMemberElementCollection members = parentEnum.Members;
            if (members == null || members.Count == 0) return null;

            decimal value = 0;
            bool founded = false;
            
            foreach (IMemberElement member in members)
            {
                IEnumElement element = member as IEnumElement;
                if (element != null)
                {
                    if (element == enumElement)
                    {
                        founded = true;
                        break;
                    }

                    IPrimitiveExpression primitiveExpression = element.ValueExpression as IPrimitiveExpression;
                    if (primitiveExpression != null)
                    {
                        try
                        {
                            value = (decimal)primitiveExpression.Value;
                        }
                        catch
                        { 
                            continue;
                        }
                    }

                    value++;
                }
            }

            // Null when the member is not among its parent's members.
            if (founded) return new LitePrimitiveExpression(value);

            return null;
        }

        /// <summary>
        /// Finds the expression that gives a referenced symbol its constant value: the initializer
        /// of a LiteConstFieldElement, or of a local declaration marked const. Enum members are
        /// followed only in Visual Basic code, or when the reference sits directly inside a type
        /// cast; then the explicit value expression is used, or else the implicit value from
        /// GetEnumElementValueExpression. Non-constant variables and all other declarations give
        /// null. resolver must be non-null.
        /// </summary>
        private static IExpression GetConstInitializationExpression(ISourceTreeResolver resolver, IExpression reference)
        {
            if (reference == null) return null;
            
            IElement firstDeclaration = resolver.FindFirstDeclaration(reference);
            if (firstDeclaration == null) return null;

            if (firstDeclaration is LiteConstFieldElement) 
                return ((LiteConstFieldElement)firstDeclaration).Expression;

            if (firstDeclaration is IVariableDeclarationStatement)
            {
                IVariableDeclarationStatement declaration = (IVariableDeclarationStatement)firstDeclaration;
                if (declaration.IsConst) return declaration.Expression;
            }
            else
                if (firstDeclaration is IEnumElement)
                {
                    if (ParserServices.IsInVisualBasic(reference) || reference.Parent is ITypeCastExpression)
                    {
                        IEnumElement enumElement = (IEnumElement)firstDeclaration;
                        IExpression expression = enumElement.ValueExpression;
                        if (expression != null) return expression;

                        return GetEnumElementValueExpression(enumElement);
                    }
                }

            return null;

        }

        /// <summary>
        /// Builds the collection of primitive types that could hold a constant. In Visual Basic, or
        /// when the caller passes Int, PrimitiveTypeUtils.GetPrimitiveTypes chooses the candidates
        /// from the value. Otherwise the value must be a boxed decimal, or the unboxing throws
        /// InvalidCastException, and only ULong is offered, when the value lies in
        /// 0..ulong.MaxValue. Each type is resolved relative to start, and types that do not
        /// resolve are left out. Null when there is no candidate.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForPrimitiveValue(ISourceTreeResolver resolver, IElement start, object primitiveValue, PrimitiveType primitiveType)
        {
            List<PrimitiveType> primitiveTypes = new List<PrimitiveType>();
            if (ParserServices.IsInVisualBasic(start) || primitiveType == PrimitiveType.Int)
            {
                primitiveTypes = PrimitiveTypeUtils.GetPrimitiveTypes(primitiveValue);
            }
            else
            {
                decimal value = (decimal)primitiveValue;
                if (value >= 0 && value <= ulong.MaxValue)
                    primitiveTypes.Add(PrimitiveType.ULong);                                
            }

            if (primitiveTypes == null || primitiveTypes.Count == 0) return null;

            IElementCollection types = new IElementCollection();
            
            foreach (PrimitiveType primitiveTypeElement in primitiveTypes)
            {
                IElement type = resolver.Resolve(start, primitiveTypeElement);
                if (type != null) types.Add(type);
            }

            return types;
        }

        /// <summary>
        /// Accepts only literals of type Int, Long or Object; any other literal returns null rather
        /// than an empty collection. The literal itself is the start element for resolving the
        /// types.
        /// </summary>
        internal static IElementCollection GetMinimumArgumentTypesForPrimitive(ISourceTreeResolver resolver, IPrimitiveExpression primitiveExpression)
        {
            if (resolver == null || primitiveExpression == null) return null;
            if (!CanUseConstantConversion(primitiveExpression.PrimitiveType)) return null;
            
            return GetMinimumArgumentTypesForPrimitiveValue(resolver, primitiveExpression, primitiveExpression.Value, primitiveExpression.PrimitiveType);
        }

        /// <summary>
        /// For a cast to Int or Long, the cast's target expression is examined against the same
        /// type, so (long)(1 + 2) is treated like 1 + 2; a cast to any other type gives an empty
        /// collection.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForTypeCast(ISourceTreeResolver resolver, ITypeCastExpression typeCastExpression, IElement type)
        {
            IElementCollection argumentTypes = new IElementCollection();
            if (resolver == null || typeCastExpression == null || type == null) return argumentTypes;
            
            PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(type.FullName);
            if (primitiveType != PrimitiveType.Int && primitiveType != PrimitiveType.Long) return argumentTypes;
                
            return GetMinimumArgumentTypes(resolver, typeCastExpression.Target, type);
        }

        /// <summary>
        /// Int, Long and Object are the types for which constant-based candidates are computed in
        /// C#, both for a literal's own type and for a reference's target type.
        /// </summary>
        private static bool CanUseConstantConversion(PrimitiveType primitiveType)
        {
            return primitiveType == PrimitiveType.Int || primitiveType == PrimitiveType.Long || primitiveType == PrimitiveType.Object;
        }

        /// <summary>
        /// For a reference to a constant, folds its value and asks which types can hold it. Visual
        /// Basic references go to GetMinimumArgumentTypesForBasicReference. In C# the target type
        /// must be Int, Long or Object and the folded value a decimal. Each failure returns an
        /// empty collection, not null.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForReference(ISourceTreeResolver resolver, IElementReferenceExpression referenceExpression, IElement type)
        {
            if (ParserServices.IsInVisualBasic(referenceExpression)) 
                return GetMinimumArgumentTypesForBasicReference(resolver, referenceExpression, type);
            
            IElementCollection argumentTypes = new IElementCollection();
            if (resolver == null || referenceExpression == null || type == null) return argumentTypes;

            PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(type.FullName);
            if (!CanUseConstantConversion(primitiveType)) return argumentTypes;


            IExpression initialization = GetConstInitializationExpression(resolver, referenceExpression);
            if (initialization == null) return argumentTypes;
            
            object primitiveValue = GetConstValue(resolver, initialization);
            if (primitiveValue == null || !(primitiveValue is decimal)) return argumentTypes;
            
            return GetMinimumArgumentTypesForPrimitiveValue(resolver, referenceExpression, primitiveValue, primitiveType);
        }

        /// <summary>
        /// In the Visual Basic path the target type may also be Byte or Short, but Object is not
        /// accepted; the folding steps are the same as in the C# path.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForBasicReference(ISourceTreeResolver resolver, IElementReferenceExpression referenceExpression, IElement type)
        {
            IElementCollection argumentTypes = new IElementCollection();
            if (resolver == null || referenceExpression == null || type == null) return argumentTypes;

            PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(type.FullName);
            if (primitiveType != PrimitiveType.Int &&
                primitiveType != PrimitiveType.Long &&
                primitiveType != PrimitiveType.Byte &&
                primitiveType != PrimitiveType.Short) return argumentTypes;

            IExpression initialization = GetConstInitializationExpression(resolver, referenceExpression);
            if (initialization == null) return argumentTypes;
            
            object primitiveValue = GetConstValue(resolver, initialization);
            if (primitiveValue == null || !(primitiveValue is decimal)) return argumentTypes;
            
            return GetMinimumArgumentTypesForPrimitiveValue(resolver, referenceExpression, primitiveValue, primitiveType);
        }
        
        /// <summary>
        /// When the whole binary tree folds from qualifying literals and constants, its value is
        /// computed and the candidates come from that value in Int mode, so 200 + 56 is looked up
        /// as 256. Otherwise the possible result types come from the operand types through
        /// GetPartBinaryExpressionType, each resolved relative to the expression. Null input gives
        /// an empty collection, and so does a tree that qualifies but does not fold.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForBinary(ISourceTreeResolver resolver, IBinaryOperatorExpression binaryExpression)
        {
            IElementCollection argumentTypes = new IElementCollection();
            if (resolver == null || binaryExpression == null) return argumentTypes;

            if (IsOnlyWithPrimitiveBinaryExpression(resolver, binaryExpression))
            {
                object value = GetConstValue(resolver, binaryExpression);
                if (value == null) return argumentTypes;
                
                LitePrimitiveExpression primitiveExpression = new LitePrimitiveExpression(value);
                primitiveExpression.SetParent(binaryExpression);
                return GetMinimumArgumentTypesForPrimitiveValue(resolver, (IElement)binaryExpression, value, PrimitiveType.Int);
            }
            
            List<PrimitiveType> primitiveTypes = GetPartBinaryExpressionType(resolver, (IExpression)binaryExpression);
            foreach (PrimitiveType type in primitiveTypes)
            {
                argumentTypes.Add(resolver.Resolve((IElement)binaryExpression, type));
            }
            
            return argumentTypes;
        }

        /// <summary>
        /// Folds a unary expression such as -5 to a value and derives candidates from it in Int
        /// mode; null when it does not fold.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForUnary(ISourceTreeResolver resolver, IUnaryOperatorExpression unaryExpression)
        {
            if (resolver == null || unaryExpression == null) return null;

            object value = GetConstValue(resolver, unaryExpression);
            if (value == null) return null;
            
            return GetMinimumArgumentTypesForPrimitiveValue(resolver, (IElement)unaryExpression, (object)value, PrimitiveType.Int);
        }

        /// <summary>
        /// Approximates the code-page value of a character. Values below 120 come back unchanged.
        /// Otherwise the character is encoded with Encoding.Default: a single-byte encoding returns
        /// that byte, and a multi-byte encoding returns the byte alone when only one is produced.
        /// Two bytes are read as a signed 16-bit number with the first byte high, so the result can
        /// be negative. Any failure while encoding gives null.
        /// </summary>
        private static int? AscAnalog(char ch)
        {
            int intValue = Convert.ToInt32(ch);
            if (intValue < 120) return intValue;

            int result;
            try
            {
                System.Text.Encoding encoding = System.Text.Encoding.Default;
                char[] chResult = { ch };

                byte[] buffer;
                if (encoding.IsSingleByte)
                {
                    buffer = new byte[1];
                    encoding.GetBytes(chResult, 0, 1, buffer, 0);
                    return (int)buffer[0];
                }

                buffer = new byte[2];
                if (encoding.GetBytes(chResult, 0, 1, buffer, 0) == 1)
                    return (int)buffer[0];

                // BitConverter reads buffer[0] as the low byte on little-endian machines, so the
                // bytes are swapped to make the first encoded byte the high one; on big-endian
                // machines the order already fits.
                if (BitConverter.IsLittleEndian)
                {
                    byte buf = buffer[0];
                    buffer[0] = buffer[1];
                    buffer[1] = buf;
                }

                result = BitConverter.ToInt16(buffer, 0);
            }
            catch
            {
                return null;
            }

            return result;
        }

        /// <summary>
        /// Handles a Visual Basic call to Asc or AscW with one constant argument. The callee must
        /// resolve to a method from a referenced assembly whose parent type is
        /// Microsoft.VisualBasic.Strings, so a user method with the same name is not folded. A char
        /// argument is used as it is, a string gives its first character, and an empty string or
        /// any other value gives null. The character code then feeds the Int-mode candidate search;
        /// in C# the result is always null.
        /// </summary>
        private static IElementCollection GetMinimumArgumentTypesForMethodCall(ISourceTreeResolver resolver, IMethodCallExpression methodCall, IElement argumentType)
        {
            if (resolver == null || methodCall == null) return null;
            if (!ParserServices.IsInVisualBasic(methodCall)) return null;
            if (methodCall.Arguments == null || methodCall.Arguments.Count != 1) return null;

            string methodName = methodCall.Name;
            if (String.IsNullOrEmpty(methodName)) return null;
            if (String.Compare(methodName, "Asc", true) != 0 && String.Compare(methodName , "Ascw", true) != 0) return null;

            IMethodElement methodElement = resolver.GetDeclaration(methodCall) as IMethodElement;
            if (methodElement == null || !methodElement.InReferencedAssembly) return null;

            ITypeElement parentType = methodElement.ParentType;
            if (parentType == null || parentType.FullName != "Microsoft.VisualBasic.Strings") return null;

            object argumentValue = GetConstValue(resolver, methodCall.Arguments[0]);
            if (argumentValue == null) return null;

            char ch;
            if (argumentValue is char)
                ch = (char)argumentValue;
            else if (argumentValue is string)
                {
                    string str = (string)argumentValue;
                    if (String.IsNullOrEmpty(str)) return null;
                    ch = str[0];
                }
                else return null;
            
            // Asc depends on the code page, while AscW is the UTF-16 code unit. The name test
            // ignores case, as Visual Basic does.
            decimal? result = String.Compare(methodName, "Asc", true) == 0 ? AscAnalog(ch) : (int)ch;
            if (result == null) return null;

            // The int or nullable int code has been widened to decimal, so the value passed on is
            // a boxed decimal.
            return GetMinimumArgumentTypesForPrimitiveValue(resolver, (IElement)methodCall, (object)result.Value, PrimitiveType.Int);
        }

        /// <summary>
        /// Entry point for constant-based candidates: dispatches on the argument's form and unwraps
        /// parentheses recursively. A null resolver or argument gives null, and an unsupported form
        /// gives an empty collection, while several handlers return null on failure, so callers
        /// must accept both. argumentType is the target type that the reference and cast handlers
        /// check.
        /// </summary>
        internal static IElementCollection GetMinimumArgumentTypes(ISourceTreeResolver resolver, IElement argument, IElement argumentType)
        {
            if (resolver == null || argument == null) return null;

            IElementCollection argumentTypes = new IElementCollection();

            if (argument is IPrimitiveExpression)
                return GetMinimumArgumentTypesForPrimitive(resolver, (IPrimitiveExpression)argument);

            if (argument is IElementReferenceExpression)
                return GetMinimumArgumentTypesForReference(resolver, (IElementReferenceExpression)argument, argumentType);

            if (argument is ITypeCastExpression)
                return GetMinimumArgumentTypesForTypeCast(resolver, (ITypeCastExpression)argument, argumentType);

            if (argument is IBinaryOperatorExpression)
                return GetMinimumArgumentTypesForBinary(resolver, (IBinaryOperatorExpression)argument);

            if (argument is IUnaryOperatorExpression)
                return GetMinimumArgumentTypesForUnary(resolver, (IUnaryOperatorExpression)argument);

            if (argument is IParenthesizedExpression)
                return GetMinimumArgumentTypes(resolver, ((IParenthesizedExpression)argument).Expression, argumentType);

            if (argument is IMethodCallExpression)
                return GetMinimumArgumentTypesForMethodCall(resolver, (IMethodCallExpression)argument, argumentType);

            return argumentTypes;
        }

        /// <summary>
        /// Checks explicit lambda parameters against the delegate's. Counts must match, except that
        /// a Visual Basic lambda with no parameters fits any delegate, because relaxed delegates
        /// let it ignore the arguments. The loop only runs when the counts are equal, so
        /// lambdaParameters is never indexed while null. Per position, Visual Basic needs a
        /// conversion from the delegate's parameter type to the lambda's, while C# needs identical
        /// types.
        /// </summary>
        private static bool CheckLamdaParameters(ISourceTreeResolver resolver, IParameterElementCollection parameters, IAnonymousMethodExpression lambda, TypeConversionMode mode)
        {
            if (resolver == null || parameters == null || lambda == null) return false;

            IParameterElementCollection lambdaParameters = lambda.Parameters;

            int methodParametersCount = parameters.Count;
            int lambdaParametersCount = lambdaParameters == null ? 0 : lambdaParameters.Count;

            bool lambdaIsVBRelaxed = ParserServices.IsInVisualBasic(lambda);
            if (methodParametersCount != lambdaParametersCount)
            {
                if (lambdaParametersCount != 0 || !lambdaIsVBRelaxed) return false;
                return true;
            }

            for (int i = 0; i < methodParametersCount; i++)
            {
                IParameterElement methodParameter = parameters[i];
                if (methodParameter == null) return false;

                ITypeReferenceExpression methodParameterType = methodParameter.Type;
                ITypeReferenceExpression lambdaParameterType = lambdaParameters[i].Type;

                bool result =  lambdaIsVBRelaxed ?
                                TypeComparer.HasConversion(resolver, methodParameterType, lambdaParameterType, mode)
                                : TypeComparer.TypesAreEqual(resolver, methodParameter.Type, lambdaParameterType);
                if (!result) return false;
            }

            return true;
        }

        /// <summary>
        /// Resolves the type of a lambda's return expression and keeps results in the resolver's
        /// cache when that cache is a ResolvingCache. A cached null reads the same as a miss here,
        /// so an unresolvable expression is resolved again on each call.
        /// </summary>
        private static IElement GetLambdaReturnType(ISourceTreeResolver resolver, IExpression returnExpression)
        {
            ResolvingCache resolvingCache = resolver.GetResolvingCache() as ResolvingCache;
            if (resolvingCache == null) return TypeInferenceHelper.ResolveExpression(resolver, returnExpression);

            IElement resolvedReturnExpression = resolvingCache.GetLambdaReturnType(returnExpression);
            if (resolvedReturnExpression != null) return resolvedReturnExpression;

            resolvedReturnExpression = TypeInferenceHelper.ResolveExpression(resolver, returnExpression);
            resolvingCache.AddLambdaReturnType(returnExpression, resolvedReturnExpression);

            return resolvedReturnExpression;
        }

        /// <summary>
        /// Recognizes the null literal through any depth of parentheses, so ((null)) counts; null
        /// input gives false.
        /// </summary>
        private static bool IsNullPrimitiveExpression(IExpression expr)
        {
            if (expr == null) return false;

            IPrimitiveExpression pe = expr as IPrimitiveExpression;
            if (pe != null) return pe.IsNullLiteral;

            IParenthesizedExpression par = expr as IParenthesizedExpression;
            return par != null && IsNullPrimitiveExpression(par.Expression);
        }

        /// <summary>
        /// Decides whether the lambda's returned value fits the delegate's return type. In order:
        /// no return expression fits a void or missing type, or a body with an unhandled throw; a
        /// nested lambda is checked against the delegate that type names; then the expression's
        /// resolved type must convert to type. partialMatch is set when the match rests on an
        /// unresolved type or on dropping a value for a void delegate. Last, a method-group
        /// reference is tested against that delegate.
        /// </summary>
        private static bool CheckLambdaReturnType(ISourceTreeResolver resolver, ITypeReferenceExpression type, IAnonymousMethodExpression lambda, LambdaActivator activator, TypeConversionMode mode, out bool partialMatch)
        {
            partialMatch = false;

            if (resolver == null || lambda == null) return false;

            IExpression lambdaReturnExpression = TypeInferenceHelper.InferLambdaOrAnonymousMethodReturnTypeExpression(lambda);
            if (lambdaReturnExpression == null)
            {
                return (type == null || ElementFilters.IsVoidTypeRef(type) || TypeInferenceHelper.InferLambdaOrAnonymousMethodHasUnhandledThrow(lambda));
            }

            if (lambdaReturnExpression is IAnonymousMethodExpression)
            {
                IDelegateElement lambdaDelegate = TypeInferenceHelper.GetLambdaDelegate(resolver, type);
                if (lambdaDelegate == null) return false;
                return HasLambdaConversion(resolver, lambdaDelegate, (IAnonymousMethodExpression)lambdaReturnExpression, activator, mode, out partialMatch);
            }

            IElement expressionType = GetLambdaReturnType(resolver, lambdaReturnExpression);

            // An unresolved expression counts as a partial match only for a void or missing
            // target; otherwise the later checks run with a null type.
            if (expressionType == null)
            {
                if (type == null || ElementFilters.IsVoidTypeRef(type)) { partialMatch = true; return true; }
            }

            // A void-typed expression, such as a call to a void method, fits only a void or
            // missing target; the null literal is excluded from this rule so it can still go on to
            // the conversion check.
            if (ElementFilters.IsVoidType(expressionType as ITypeElement) && !IsNullPrimitiveExpression(lambdaReturnExpression))
                return type == null || ElementFilters.IsVoidTypeRef(type);

            if (TypeComparer.HasConversion(resolver, expressionType, type, mode)) { return true; }

            // A value that does not convert still fits a void delegate, as in x => list.Add(x),
            // but only as a partial match.
            if (type == null || ElementFilters.IsVoidTypeRef(type)) { partialMatch = true; return true; }

            IExpression methodGroupReference = LiteModelUtils.GetMethodGroupReference(lambdaReturnExpression);
            if (methodGroupReference != null)
            {
                IDelegateElement lambdaDelegate = TypeInferenceHelper.GetLambdaDelegate(resolver, type);
                if (lambdaDelegate != null && HasMethodGroupConversion(resolver, lambdaDelegate, methodGroupReference)) return true;
            }
            return false;
         }

        /// <summary>
        /// True for System.SByte, System.UInt16, System.UInt32 and System.UInt64, compared by exact
        /// full name; these types send CompareElementTypes to the built-in ranking.
        /// </summary>
        private static bool IsSignedNumericType(string type)
        {
            if (String.IsNullOrEmpty(type)) return false;
            return type == "System.SByte" || type == "System.UInt16" || type == "System.UInt32" || type == "System.UInt64";
        }

        /// <summary>
        /// True when firstType is a signed integral type ranked above secondType: SByte over Byte
        /// and the unsigned 16, 32 and 64 bit types, Int16 over the unsigned 16, 32 and 64 bit
        /// types, Int32 over UInt32 and UInt64, and Int64 over UInt64. Every other pair, and an
        /// empty name, gives false.
        /// </summary>
        private static bool IsBestBuiltInTypeConversion(string firstType, string secondType)
        {
            if (String.IsNullOrEmpty(firstType) || String.IsNullOrEmpty(secondType)) return false;

            if (firstType == "System.SByte")
                return secondType == "System.Byte" || secondType == "System.UInt16" ||
                        secondType == "System.UInt32" || secondType == "System.UInt64";
            
            if (firstType == "System.Int16")            
                return  secondType == "System.UInt16" ||secondType == "System.UInt32" || 
                        secondType == "System.UInt64";
            
            if (firstType == "System.Int32")
                return secondType == "System.UInt32" || secondType == "System.UInt64";

            if (firstType == "System.Int64")
                return secondType == "System.UInt64";

            return false;            
        }

        /// <summary>
        /// Orders two built-in types by that table: -1 when the first is better, 1 when the second
        /// is, 0 otherwise, so Int32 against UInt32 gives -1.
        /// </summary>
        private static int CompareBuiltInTypes(IElement firstType, IElement secondType)
        {
            if (firstType == null || secondType == null) return 0;

            if (IsBestBuiltInTypeConversion(firstType.FullName, secondType.FullName)) 
                return -1;      
            
            if (IsBestBuiltInTypeConversion(secondType.FullName, firstType.FullName)) 
                return 1;

            return 0;
        }

        /// <summary>
        /// Ranks two delegate types by return type: a non-void return beats one that is void or
        /// missing, two non-void returns are compared with CompareElementTypes, and two void ones
        /// tie at 0.
        /// </summary>
        private static int CompareDelegateTypes(ISourceTreeResolver resolver, IDelegateElement firstDelegateType, IDelegateElement secondDelegateType)
        {
            if (resolver == null || firstDelegateType == null || secondDelegateType == null) return 0;

            ITypeReferenceExpression firstDelegateReturnType = firstDelegateType.Type;
            ITypeReferenceExpression secondDelegateReturnType = secondDelegateType.Type;

            bool firstReturnTypeExists = firstDelegateReturnType != null && !ElementFilters.IsVoidTypeRef(firstDelegateReturnType);
            bool secondReturnTypeExists = secondDelegateReturnType != null && !ElementFilters.IsVoidTypeRef(secondDelegateReturnType);

            if (firstReturnTypeExists && !secondReturnTypeExists) return -1;
            if (secondReturnTypeExists && !firstReturnTypeExists) return 1;

            if (firstReturnTypeExists && secondReturnTypeExists)
                return CompareElementTypes(resolver, firstDelegateReturnType, secondDelegateReturnType);

            return 0;
        }

        /// <summary>
        /// Returns the lambda passed as an argument, looking through a named argument to its value;
        /// any other argument gives null.
        /// </summary>
        internal static IAnonymousMethodExpression GetLambdaExpressionFromArgument(IExpression argument)
        {
            IElement argumentOrVariableInitializerValue = argument is IAttributeVariableInitializer ?
                                                            ((IBinaryOperatorExpression)(IAttributeVariableInitializer)argument).RightSide :
                                                            argument;
            return argumentOrVariableInitializerValue as IAnonymousMethodExpression;
        }

        /// <summary>
        /// Uses TypeConversionMode.BestFit and drops partialMatch.
        /// </summary>
        internal static bool HasLambdaConversion(ISourceTreeResolver resolver, IDelegateElement delegateType, IAnonymousMethodExpression lambda, LambdaActivator activator)
        {
            return HasLambdaConversion(resolver, delegateType, lambda, activator, TypeConversionMode.BestFit);
        }

        internal static bool HasLambdaConversion(ISourceTreeResolver resolver, IDelegateElement delegateType, IAnonymousMethodExpression lambda, LambdaActivator activator, TypeConversionMode mode)
        {
            bool ignored;
            return HasLambdaConversion(resolver, delegateType, lambda, activator, mode, out ignored);
        }
        
        /// <summary>
        /// Checks that a lambda can convert to the delegate. The implicit-typing flag is read
        /// before the activator runs, so an implicitly typed lambda skips the parameter check even
        /// after it is rebound. An implicitly typed lambda expression is passed through activator
        /// with the delegate, and the returned lambda is used from then on. The return-type check
        /// always runs when the parameters pass and sets partialMatch.
        /// </summary>
        internal static bool HasLambdaConversion(ISourceTreeResolver resolver, IDelegateElement delegateType, IAnonymousMethodExpression lambda, LambdaActivator activator, TypeConversionMode mode, out bool partialMatch)
        {
            partialMatch = false;
            if (resolver == null || delegateType == null || lambda == null) return false;

            bool implicitlyTypedLambda = TypeInferenceHelper.IsImplicitlyTypedAnonymousMethod(lambda);
            IParameterElementCollection parameters = delegateType.Parameters;
            ITypeReferenceExpression type = delegateType.Type;

            if (TypeInferenceHelper.IsImplicitlyTypedLambdaExpression(lambda))
                lambda = activator(lambda, delegateType);

            if (!implicitlyTypedLambda && !CheckLamdaParameters(resolver, parameters, lambda, mode)) return false;
            if (!CheckLambdaReturnType(resolver, type, lambda, activator, mode, out partialMatch)) return false;

            return true;
        }

        /// <summary>
        /// Collects the methods the method group could bind to for this delegate and succeeds when
        /// SignatureHelper.FindMatchingMethod picks one; the extension-method flag comes from
        /// CanBeExtensionMethodCall.
        /// </summary>
        internal static bool HasMethodGroupConversion(ISourceTreeResolver resolver, IDelegateElement delegateType, IExpression methodGroupReference)
        {
            if (resolver == null || delegateType == null || methodGroupReference == null) return false;

            IElementCollection availableMethods = TypeInferenceHelper.GetMethodsForMethodGroupReference(resolver, methodGroupReference, delegateType);
            if (availableMethods == null || availableMethods.Count == 0) return false;

            IMethodElement matchedMethod = SignatureHelper.FindMatchingMethod(resolver, methodGroupReference, availableMethods, delegateType, CanBeExtensionMethodCall(resolver, methodGroupReference));
            return matchedMethod != null;
        }

        /// <summary>
        /// An argument fits a parameter type when TypeComparer finds a conversion, or when the
        /// argument is a late-binding reference, which passes regardless of types. Only the
        /// resolver and the parameter type must be non-null.
        /// </summary>
        internal static bool HasParamConversion(ISourceTreeResolver resolver, IElement parameterType, IElement argumentType, IExpression argument, TypeConversionMode mode)
        {
            if (resolver == null || parameterType == null) return false;
            if (TypeComparer.HasConversion(resolver, argumentType, parameterType, argument, mode)) return true;
            if (LiteModelUtils.IsLateBindingReference(resolver, argument)) return true;
           
            return false;
        }

        /// <summary>
        /// Tells whether a member access could be an extension call by looking at the part before
        /// the member. An unresolved source gives false, a source that is not a type, such as a
        /// variable, gives true, and a type gives true only when it is not static. Expressions
        /// without a source give false.
        /// </summary>
        public static bool CanBeExtensionMethodCall(ISourceTreeResolver resolver, IExpression expression)
        {
            IWithSource firstPartOfMethodGroupReference = expression as IWithSource;
            if (firstPartOfMethodGroupReference == null) return false;

            IElement firstPartType = resolver.ResolveExpression(firstPartOfMethodGroupReference.Source);
            if (firstPartType == null) return false;

            ITypeElement typeElement = firstPartType as ITypeElement;
            if (typeElement == null) return true;

            return !typeElement.IsStatic;
        }

        public static IElement ResolveExpression(ISourceTreeResolver resolver, IExpression expression)
        {
            return ArgumentsHelper.ResolveExpression(resolver, expression, false);
        }

        /// <summary>
        /// Resolves an argument, preferring the method group reference LiteModelUtils finds in it;
        /// resolveMethodGroup is passed on to the resolver.
        /// </summary>
        public static IElement ResolveExpression(ISourceTreeResolver resolver, IExpression expression, bool resolveMethodGroup)
        {
            if (resolver == null || expression == null) return null;

            IExpression methodGroup = LiteModelUtils.GetMethodGroupReference(expression);
            if (methodGroup == null) return resolver.ResolveExpression(expression, resolveMethodGroup);
            return resolver.ResolveExpression(methodGroup, resolveMethodGroup);
        }
        
        public static Hashtable ResolveArgumentTypes(ISourceTreeResolver resolver, IExpressionCollection arguments)
        {
            return ResolveArgumentTypes(resolver, arguments, true);
        }

        public static Hashtable ResolveArgumentTypes(ISourceTreeResolver resolver, IExpressionCollection arguments, bool resolveLambda)
        {
            return ResolveArgumentTypes(resolver, arguments, resolveLambda, false);
        }

        public static Hashtable ResolveArgumentTypes(ISourceTreeResolver resolver, IExpressionCollection arguments, bool resolveLambda, bool resolveMethodGroup)
        {
            bool ignored;
            return ResolveArgumentTypes(resolver, arguments, resolveLambda, resolveMethodGroup, out ignored);
        }

        /// <summary>
        /// Maps each argument object to its resolved type in a Hashtable. When resolveLambda is
        /// false, lambda arguments, named ones included, are stored with a null type and not
        /// resolved. Other arguments that do not resolve are left out and set
        /// hasUnresolvedArguments, so a key with a null value always marks a skipped lambda.
        /// Hashtable.Add throws on a repeated key, so each argument object must appear once. Null
        /// or empty arguments give an empty table.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static Hashtable ResolveArgumentTypes(ISourceTreeResolver resolver, IExpressionCollection arguments, bool resolveLambda, bool resolveMethodGroup, out bool hasUnresolvedArguments)
        {
            hasUnresolvedArguments = false;

            Hashtable argTypes = new Hashtable();
            if (arguments == null || arguments.Count == 0) return argTypes;
        
            for (int i = 0, count = arguments.Count; i < count; i++)
            {
                IExpression argument = arguments[i];
				if (!resolveLambda && GetLambdaExpressionFromArgument(argument) != null) 
                    argTypes.Add(argument, null);
                else
                {
                    IElement argumentType = ResolveExpression(resolver, argument, resolveMethodGroup);
                    if (argumentType != null) 
                        argTypes.Add(argument, argumentType);
                    else 
                        hasUnresolvedArguments = true;
                }
            }
            return argTypes;
        }

        /// <summary>
        /// Returns the arguments of the nearest enclosing method call statement or expression; null
        /// when there is none.
        /// </summary>
        public static IExpressionCollection GetArguments(IMethodReferenceExpression expression)
        {
            if (expression == null) return null;

            IElement parent = expression.GetParent(LanguageElementType.MethodCallStatement, LanguageElementType.MethodCallExpression);
            if (parent == null) return null;

            if (parent is IMethodCallStatement) return ((IMethodCallStatement)parent).Arguments;
            if (parent is IMethodCallExpression) return ((IMethodCallExpression)parent).Arguments;

            return null;
        }

        /// <summary>
        /// stripDirection defaults to true here.
        /// </summary>
        public static IExpression GetArgument(IExpressionCollection arguments, int paramNumber, string paramName)
        {
            return GetArgument(arguments, paramNumber, paramName, true);
        }

        /// <summary>
        /// The parameter name comes from element through LiteModelUtils.GetSignaturePart.
        /// </summary>
        public static IExpression GetArgument(IExpressionCollection arguments, int paramNumber, IElement element, bool stripDirection)
        {
            string name = LiteModelUtils.GetSignaturePart(element);
            return GetArgument(arguments, paramNumber, name, stripDirection);
        }

        /// <summary>
        /// Case sensitivity follows the language of the first argument; null or empty arguments
        /// give null.
        /// </summary>
        public static IExpression GetArgument(IExpressionCollection arguments, int paramNumber, string paramName, bool stripDirection)
        {
            if (arguments == null || arguments.Count == 0) return null;
            bool isCaseSensitive = LiteModelUtils.IsCaseSensitive(arguments[0]);
            return GetArgument(arguments, paramNumber, paramName, stripDirection, isCaseSensitive);
        }

        /// <summary>
        /// Finds the argument for a parameter. The positional slot is used when paramNumber is in
        /// range and that slot is not a named argument; otherwise a named argument is searched for.
        /// For f(1, y: 2), parameter 0 yields 1, and parameter 1 named y yields the y initializer
        /// node, not its value. When the name search fails, the result is null even if a named
        /// argument sat at that position.
        /// </summary>
        public static IExpression GetArgument(IExpressionCollection arguments, int paramNumber, string paramName, bool stripDirection, bool isCaseSensitive)
        {
            if (arguments == null) return null;

            IExpression argumentExpression = null;
            if (paramNumber >= 0 && paramNumber < arguments.Count) argumentExpression = GetArgumentExpression(arguments[paramNumber], stripDirection);

            if (argumentExpression == null || argumentExpression is IAttributeVariableInitializer)
                argumentExpression = FindArgumentByName(paramName, arguments, stripDirection, isCaseSensitive, paramNumber);

            return argumentExpression;
        }

        /// <summary>
        /// Reports whether the first parameter's element type converts to the second's, both
        /// resolved with assembly search switched on.
        /// </summary>
        public static bool HasConversion(ISourceTreeResolver resolver, IParameterElement first, IParameterElement second, TypeConversionMode mode)
        {
            if (resolver == null || first == null || second == null) return false;

            IElement firstParameterType = ResolveElementType(resolver, first);
            IElement secondParameterType = ResolveElementType(resolver, second);

            return TypeComparer.HasConversion(resolver, firstParameterType, secondParameterType, mode);
        }

        /// <summary>
        /// Resolves the argument, or the method group inside it, and checks its conversion to the
        /// parameter's element type.
        /// </summary>
        public static bool HasConversion(ISourceTreeResolver resolver, IParameterElement aParam, IExpression expr, TypeConversionMode mode)
        {
            if (resolver == null || aParam == null || expr == null) return false;

            IElement methodParameterType = ResolveElementType(resolver, aParam);
            IElement argumentType = ResolveExpression(resolver, expr);

            return TypeComparer.HasConversion(resolver, argumentType, methodParameterType, mode);
        }

        public static bool HasParamConversion(ISourceTreeResolver resolver, IParameterElement parameter, IElement argumentType, IExpression argument, TypeConversionMode mode)
        {
            return HasParamConversion(resolver, parameter, argumentType, argument, (argument != null), mode);
        }

        /// <summary>
        /// Tries the parameter's element type first and then, for a params parameter, the declared
        /// array type, so both a single element and a whole array can match a params int[].
        /// Late-binding arguments pass either way.
        /// </summary>
        public static bool HasParamConversion(ISourceTreeResolver resolver, IParameterElement parameter, IElement argumentType, IExpression argument, bool useMinMatch, TypeConversionMode mode)
        {
            if (resolver == null || parameter == null) return false;

            IElement parameterType = ResolveElementType(resolver, parameter);
            if (HasParamConversion(resolver, parameterType, argumentType, argument, mode)) return true;

            if (parameter.IsParamArray)
            {
                // The declared array type is resolved with the resolver's current options, outside
                // the assembly-search override that ResolveElementType applies.
                parameterType = resolver.ResolveType(((IHasType)parameter).Type);
                if (HasParamConversion(resolver, parameterType, argumentType, argument, mode)) return true;
            }

            return false;
        }

        /// <summary>
        /// Checks a known type against the parameter's element type; for a params parameter only
        /// the element type is tried here.
        /// </summary>
        public static bool HasParamConversion(ISourceTreeResolver resolver, IParameterElement parameter, IElement type, TypeConversionMode mode)
        {
            if (resolver == null || parameter == null || type == null) return false;

            IElement parameterType = ResolveElementType(resolver, parameter);

            return TypeComparer.HasConversion(resolver, type, parameterType, mode);
        }

        public static int CompareTypes(ISourceTreeResolver resolver, IParameterElement firstParam, IParameterElement secondParam)
        {
            return ArgumentsHelper.CompareTypes(resolver, firstParam, secondParam, null);
        }

        /// <summary>
        /// Compares two parameters' element types with CompareElementTypes; the argument, when
        /// given, is used there to break ties.
        /// </summary>
        public static int CompareTypes(ISourceTreeResolver resolver, IParameterElement firstParam, IParameterElement secondParam, IElement argument)
        {
            if (resolver == null || firstParam == null || secondParam == null) return 0;

            IElement firstType = ArgumentsHelper.ResolveElementType(resolver, firstParam);
            IElement secondType = ArgumentsHelper.ResolveElementType(resolver, secondParam);
            
            return CompareElementTypes(resolver, firstType, secondType, argument);
        }

        public static int CompareTypes(ISourceTreeResolver resolver, Hashtable typesCache, IParameterElement firstParam, IParameterElement secondParam)
        {
            return CompareTypes(resolver, typesCache, firstParam, secondParam, null);
        }

        /// <summary>
        /// Resolves both types through the cache; a null cache falls back to uncached resolution.
        /// </summary>
        public static int CompareTypes(ISourceTreeResolver resolver, Hashtable typesCache, IParameterElement firstParam, IParameterElement secondParam, IElement argument)
        {
            if (resolver == null || firstParam == null || secondParam == null) return 0;

            if (typesCache == null) return CompareTypes(resolver, firstParam, secondParam, argument);
            
            IElement firstType = ArgumentsHelper.ResolveElementType(resolver, typesCache, firstParam);
            IElement secondType = ArgumentsHelper.ResolveElementType(resolver, typesCache, secondParam);
            
            return CompareElementTypes(resolver, firstType, secondType, argument);
        }

        public static int CompareParameterType(ISourceTreeResolver resolver, IParameterElement firstParam, IElement secondType)
        {
            return CompareParameterType(resolver, firstParam, secondType, null);
        }

        /// <summary>
        /// Compares a parameter's element type with a type that is already resolved.
        /// </summary>
        public static int CompareParameterType(ISourceTreeResolver resolver, IParameterElement firstParam, IElement secondType, IElement argument)
        {
            if (resolver == null || firstParam == null || secondType == null) return 0;

            IElement firstType = ArgumentsHelper.ResolveElementType(resolver, firstParam);

            return ArgumentsHelper.CompareElementTypes(resolver, firstType, secondType, argument);
        }

        public static int CompareElementTypes(ISourceTreeResolver resolver, IElement firstType, IElement secondType)
        {
            return CompareElementTypes(resolver, firstType, secondType, null);
        }

        /// <summary>
        /// Uses the type itself when it is a delegate, and otherwise asks TypeInferenceHelper for
        /// the delegate type it stands for; null if neither applies.
        /// </summary>
        private static IDelegateElement GetDelegate(ISourceTreeResolver resolver, IElement type)
        {
            IDelegateElement result = type as IDelegateElement;
            if (result == null) result = TypeInferenceHelper.GetDelegateTypeFromExpression(resolver, type as ITypeElement);
            return result;
        }

        /// <summary>
        /// Ranks two candidate parameter types for an argument: -1 means the first is better, 1 the
        /// second, 0 no preference. Equal full names tie, except that generic types also need
        /// TypeComparer to confirm equality. Next, a type equal to the argument's own type wins,
        /// two delegate types compare by return type, Visual Basic prefers the one type the
        /// argument converts to implicitly, and C# applies the signed-over-unsigned table when
        /// SByte or an unsigned type takes part.
        /// </summary>
        public static int CompareElementTypes(ISourceTreeResolver resolver, IElement firstType, IElement secondType, IElement argument)
        {
            if (resolver == null || firstType == null || secondType == null) return 0;

            IGenericElement firstGenericElement = firstType as IGenericElement;
            IGenericElement secondGenericElement = secondType as IGenericElement;
            bool genericElementsCheckNotRequired = (firstGenericElement == null || !firstGenericElement.IsGeneric) && 
                                                   (secondGenericElement == null || !secondGenericElement.IsGeneric);
            
            if (firstType.FullName == secondType.FullName)
                if (genericElementsCheckNotRequired || TypeComparer.TypesAreEqual(resolver, firstType, secondType)) return 0;

            IElement argumentType = resolver.ResolveExpression(argument as IExpression);
            // When the argument's type is unknown, the exact-match test is skipped and the later
            // rules decide.
            if (argumentType != null)
            {
                if (TypeComparer.TypesAreEqual(resolver, firstType, argumentType)) return -1;
                if (TypeComparer.TypesAreEqual(resolver, secondType, argumentType)) return 1;
            }

            IDelegateElement firstDelegateType = GetDelegate(resolver, firstType);
            IDelegateElement secondDelegateType = GetDelegate(resolver, secondType);
            if (firstDelegateType != null && secondDelegateType != null)
                return CompareDelegateTypes(resolver, firstDelegateType, secondDelegateType);

            if (ParserServices.IsInVisualBasic(argument))
            {
                if (TypeComparer.HasImplicitConversion(resolver, argumentType, firstType)
                    && !TypeComparer.HasImplicitConversion(resolver, argumentType, secondType)) return -1;

                if (TypeComparer.HasImplicitConversion(resolver, argumentType, secondType)
                    && !TypeComparer.HasImplicitConversion(resolver, argumentType, firstType)) return 1;
            }

            if (ParserServices.IsInCSharp(argument))
            {
                // The table decides here even when it returns 0, so the implicit-conversion tests
                // below are not reached for these types.
                if (IsSignedNumericType(firstType.FullName) || IsSignedNumericType(secondType.FullName))
                    return CompareBuiltInTypes(firstType, secondType);
            }

            // Last, the type that converts implicitly to the other is the more specific one: int
            // against long gives -1, because int converts to long.
            if (TypeComparer.HasImplicitConversion(resolver, firstType, secondType)) return -1;
            if (TypeComparer.HasImplicitConversion(resolver, secondType, firstType)) return 1;

            return 0;
        }

        /// <summary>
        /// Recursively tests whether a type reference mentions a type parameter of generic. Generic
        /// type arguments are checked first, then the BaseType chain is followed to a reference
        /// with no base type, whose name is compared with the type parameters. For T[], the array's
        /// base type T matches a parameter named T.
        /// </summary>
        public static bool UsesTypeParameters(ITypeReferenceExpression type, IGenericElement generic)
        {
            if (type == null) return false;

            if (type.IsGeneric && UsesTypeParameters(generic, type.TypeArguments)) return true;
            if (type.BaseType == null) return ContainsTypeParameter(generic, type.Name);
            return UsesTypeParameters(type.BaseType, generic);
        }

        /// <summary>
        /// True only for a bare name with no base type, no type arguments and no element type that
        /// names one of generic's type parameters, so T qualifies but T[] and List&lt;T&gt; do not.
        /// </summary>
        public static bool IsTypeParameter(ITypeReferenceExpression reference, IGenericElement generic)
        {
            if (generic == null || reference == null) return false;
            if (reference.BaseType != null) return false;
            if (reference.IsGeneric || reference.HasElementType) return false;

            return ContainsTypeParameter(generic, reference.Name);
        }
    }
}
