/*
 * Represents the outcome of one test run or step, optionally with child results that form a tree
 * of steps. A result with children does not report its own status: Status is recomputed from the
 * children on each read with failure-first precedence. Step counting and SetChanged recurse down
 * to the leaves. Exception details are flattened into strings at construction or through
 * SetExceptionFields. GetOutputMessage turns a non-passing tree into indented text, rewriting
 * stack-trace lines through SplitStackLine into a "file(line, 0) : Class.Method(params)" form.
 */
using System;
using System.Diagnostics;
using System.Collections;
using System.Security.Permissions;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using DevExpress.SolriNex.StructuralParser;
using System.Runtime.Serialization.Formatters.Soap;

namespace DevExpress.SolriNex.Core.Testing
{
    [Serializable]
    public class TestResult
    {
        #region Privates

        /// <summary>
        /// The result's own status; Status reports it only while there are no children.
        /// </summary>
        private TestStatus _Status;
        private string _Message;
        private string _ExceptionMessage;
        private string _StackTrace;
        private string _Source;
        private string _TargetSiteName;
        private string _ModuleName;
        private string[] _Parameters;
        private List<TestResult> _Children;
        /// <summary>
        /// Built on the first SplitStackLine call and reused by every instance.
        /// </summary>
        private static Regex _StackLineRegex;

        #endregion
        #region Ctors
        public TestResult(TestStatus status)
            : this(status, string.Empty)
        {
        }

        public TestResult(TestStatus status, string message)
            : this(status, message, null)
        { 
        }

        public TestResult(TestStatus testStatus, Exception ex)
            : this(testStatus, ex.Message, ex)
        { 
        }

        /// <summary>
        /// _Message must be set before SetExceptionFields, which compares the exception's message
        /// with it to avoid repeating the same text.
        /// </summary>
        public TestResult(TestStatus status, string message, Exception exception)
        {
            _Status = status;
            _Message = message;

            if (exception == null)
                return;

            SetExceptionFields(exception);
        }
        #endregion

        #region Privates
        /// <summary>
        /// Formats the parameters as a call list; for example, ["1", "null"] gives "(1, null)". No
        /// parameters give an empty string.
        /// </summary>
        private string GetParametersString()
        {
            string res = string.Empty;

            if (Parameters == null || Parameters.Length == 0)
                return res;

            res += "(";
            for (int i = 0; i < Parameters.Length; i++)
            {
                res += Parameters[i];
                res += i != Parameters.Length - 1 ? ", " : ")";
            }

            return res;
        }

        /// <summary>
        /// Deep copy: each child is cloned recursively, and a null child list stays null.
        /// </summary>
        private List<TestResult> CloneChildren()
        {
            if (_Children == null)
                return null;

            List<TestResult> list = new List<TestResult>();

            TestResult clone;
            foreach (TestResult child in _Children)
            {
                clone = child.Clone();
                list.Add(clone);
            }

            return list;
        }

        /// <summary>
        /// Splits on both the platform newline and a bare \n so either line ending is handled;
        /// empty lines are dropped.
        /// </summary>
        private string FormatStackTraceForOutput()
        {


            if (string.IsNullOrEmpty(StackTrace))
                return string.Empty;

            string[] lines = StackTrace.Split(new string[] { Environment.NewLine, "\n" }, StringSplitOptions.RemoveEmptyEntries);
            StringBuilder builder = new StringBuilder();


            foreach (string line in lines)
                FormatStackLineForOutput(builder, line);

            return builder.ToString();
        }

        /// <summary>
        /// A line that does not parse, or has no file name, adds nothing, so frames without source
        /// location vanish from the output.
        /// </summary>
        private void FormatStackLineForOutput(StringBuilder builder, string line)
        {

            if (builder == null || string.IsNullOrEmpty(line))
                return;

            string fullClassName, methodName, parameters, file, lineNumber;
            SplitStackLine(line, out fullClassName, out methodName, out parameters, out file, out lineNumber);
            if (!string.IsNullOrEmpty(file))
                builder.AppendFormat("{0}({1}, 0) : {2}.{3}({4})\r\n", file, lineNumber, fullClassName, methodName, parameters);


        }

        /// <summary>
        /// Re-indents each non-empty line to two spaces per tabCount after stripping its own
        /// leading whitespace; for example, tabCount 1 turns "\t  x" into "  x".
        /// </summary>
        private string GetTabedString(string source, int tabCount)
        {
            string tabstring = new string(' ', tabCount * 2);

            string[] lines = source.Split(new string[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);

            for (int i = 0; i < lines.Length; i++)
            {
                string line = lines[i];
                while (line.Length > 0 && char.IsWhiteSpace(line[0]))
                    line = line.Remove(0, 1);

                lines[i] = tabstring + line;
            }

            return string.Join(Environment.NewLine, lines);
        }

        /// <summary>
        /// Passed, PassedWithChanges and Pending produce nothing, and because Status is aggregated,
        /// a parent whose children all pass is silent as a whole. Otherwise this writes a heading,
        /// the message, the exception text and the reformatted stack trace one level deeper. It
        /// then recurses into each child one more level in, passing the same test name.
        /// </summary>
        private string GetOutputMessage(string testName, int tabCount)
        {
            if (Status == TestStatus.Passed || Status == TestStatus.PassedWithChanges || Status == TestStatus.Pending)
                return string.Empty;

            string tabstring = new string(' ', tabCount * 2);

            StringBuilder builder = new StringBuilder();
            
            string failedString = Status == TestStatus.Ignored ? "been ignored:" : "failed:";

            string parameters = GetParametersString();
            // The heading uses the test name with its parameters, or only the parameters when no
            // name is given; with neither, there is no heading line.
            if (!string.IsNullOrEmpty(testName))
            {
                builder.AppendFormat("{3}{0}{1} has {2}\r\n", testName, parameters, failedString, tabstring);
            }
            else if(!string.IsNullOrEmpty(parameters))
            {
                builder.AppendFormat("{2}{0} has {1}\r\n", parameters, failedString, tabstring);
            }

            if (!string.IsNullOrEmpty(Message))
                builder.AppendFormat("{0}\r\n", GetTabedString(Message, tabCount + 1));

            if (!string.IsNullOrEmpty(ExceptionMessage))
                builder.AppendFormat("{0}\r\n", GetTabedString(ExceptionMessage, tabCount + 1));


            if (!string.IsNullOrEmpty(StackTrace))
                builder.AppendFormat("{0}\r\n", GetTabedString(FormatStackTraceForOutput(), tabCount + 1));

            if (Children != null)
            {
                foreach (TestResult child in Children)
                    builder.Append(child.GetOutputMessage(testName, tabCount + 1));
            }

            return builder.ToString();
        }
        #endregion

        #region Public Members

        /// <summary>
        /// Stores the exception's type name as the exception message, appending the exception's own
        /// message after a newline only when it differs from _Message. For example, after the
        /// Exception constructor, where _Message is ex.Message, only the type name is kept.
        /// </summary>
        public void SetExceptionFields(Exception ex)
        {
            string targetName = string.Empty;
            string moduleName = string.Empty;
            System.Reflection.MethodBase mb = ex.TargetSite;
            if (mb != null)
            {
                targetName = mb.Name;
                System.Reflection.Module module = mb.Module;
                if (module != null)
                    moduleName = module.Name;
            }
            string exType = ex.GetType().FullName;

            if (!string.IsNullOrEmpty(ex.Message) && ex.Message != _Message)
                exType += "\n" + ex.Message;

            SetExceptionFields(exType, ex.StackTrace, ex.Source, targetName, moduleName);
        }

        /// <summary>
        /// Overwrites all five exception fields at once, nulls included.
        /// </summary>
        public void SetExceptionFields(string message, string stackTrace, string source, string targetSiteName, string moduleName)
        {
            _ExceptionMessage = message;
            _StackTrace = stackTrace;
            _Source = source;
            _TargetSiteName = targetSiteName;
            _ModuleName = moduleName;
        }

        /// <summary>
        /// Children are deep-cloned, but the clone shares the same _Parameters array instance.
        /// </summary>
        public TestResult Clone()
        {
            return new TestResult (_Status)
            {
                _Message = _Message,
                _ExceptionMessage = _ExceptionMessage,
                _StackTrace = _StackTrace,
                _Source = _Source,
                _TargetSiteName = _TargetSiteName,
                _ModuleName = _ModuleName,
                _Parameters = _Parameters,
                _Children = CloneChildren()
            };
        }

        public void SetStackTrace(string stack)
        {
            _StackTrace = stack;
        }

        /// <summary>
        /// Null or empty input clears the parameters; null elements become the text "null" and the
        /// others use ToString.
        /// </summary>
        public void SetParameters(object[] parametes)
        {
            if(parametes == null || parametes.Length == 0)
            {
                _Parameters = null;
                return;
            }


            _Parameters = new string[parametes.Length];

            for(int i = 0; i < parametes.Length; i ++)
            {
                if (parametes[i] == null)
                {
                    _Parameters[i] = "null";
                    continue;
                }

                _Parameters[i] = parametes[i].ToString();
            }

        }

        /// <summary>
        /// Shows the parameter list when there is one, otherwise the status name.
        /// </summary>
        public override string ToString()
        {
            if (Parameters == null)
                return Status.ToString();

            return GetParametersString();
        }

        /// <summary>
        /// A trailing newline is added only to non-empty output, so a silent result contributes an
        /// empty string.
        /// </summary>
        public string GetOutputMessage(string testName)
        {
            string result = GetOutputMessage(testName, 0);
            if (!string.IsNullOrEmpty(result))
                result += Environment.NewLine;

            return result;
        }

        /// <summary>
        /// All outputs start empty and stay empty when the line does not match. The pattern takes a
        /// short leading word, the class name up to the last dot before "(", the method name, and
        /// the parameter text inside the parentheses. It then optionally takes a short word, the
        /// file name, a short token after a colon, and the digits of the line number.
        /// </summary>
        public static void SplitStackLine(string line, out string fullClassName, out string methodName, out string parameters,
                                          out string file, out string lineNumber)
        {
            fullClassName = string.Empty;
            methodName = string.Empty;
            parameters = string.Empty;
            file = string.Empty;
            lineNumber = string.Empty;

            Stopwatch regexProfile = Stopwatch.StartNew();
            if (_StackLineRegex == null)
            {
                string classNameExpr = @"([^\s]{1,10}\s)(?<fullClassName>.+)(\.)(?<methodName>[^\.]*)(\()(?<parameters>[^\)]*)(\))((\s[^\s]{1,10}\s)(?<fileName>.+)(:[^\s]{1,10} )(?<lineNumber>[\d]*))?";

                _StackLineRegex = new Regex(classNameExpr, RegexOptions.Singleline);

            }

            Match match = _StackLineRegex.Match(line);
            if (!match.Success)
                return;

            fullClassName = match.Result("${fullClassName}");
            methodName = match.Result("${methodName}");
            parameters = match.Result("${parameters}");



            file = match.Result("${fileName}");
            lineNumber = match.Result("${lineNumber}");

            regexProfile.Stop();
        }

        /// <summary>
        /// A null child, or the same instance added again, is ignored.
        /// </summary>
        public void AddChild(TestResult child)
        {
            if (child == null)
                return;

            if (_Children == null)
                _Children = new List<TestResult>();

            if (_Children.Contains(child))
                return;

            _Children.Add(child);
        }

        public void AddChildren(IEnumerable<TestResult> children)
        {
            if (children == null)
                return;

            foreach (TestResult child in children)
                AddChild(child);
        }

        /// <summary>
        /// Counts leaves only: a result without children counts 1 if its status matches key, and a
        /// parent sums its children. For example, a parent with children Failure, Passed, Failure
        /// gives 2 for key Failure.
        /// </summary>
        public int GetStepsCount(TestStatus key)
        {
            if(Children == null || Children.Length == 0)
            {
                if (((TestStatus)Status & key) != 0)
                    return 1;

                return 0;
            }

            int count = 0;
            foreach (TestResult result in Children)
                count += result.GetStepsCount(key);

            return count;
        }

        /// <summary>
        /// Adds into the caller's counts array, which must match keys in length; on a mismatch
        /// nothing is added.
        /// </summary>
        public void GetStepsCounts(TestStatus[] keys, int[] counts)
        {
            if (keys == null || keys.Length == 0 || counts == null || counts.Length != keys.Length)
                return;

            if (Children == null || Children.Length == 0)
            {
                TestStatus status = Status;

                for (int i = 0; i < keys.Length; i++)
                {
                    if (((TestStatus)keys[i] & status) != 0)
                        counts[i]++;
                }
            }
            else
            {
                foreach (TestResult result in Children)
                    result.GetStepsCounts(keys, counts);
            }
        }

        /// <summary>
        /// Only leaves change: Failure becomes FailedWithChanges and Passed becomes
        /// PassedWithChanges, the WithChanges states stay, and Ignored and Pending are untouched. A
        /// parent's own _Status is left as is, since Status does not read it.
        /// </summary>
        public void SetChanged()
        {
            if(Children == null || Children.Length == 0)
            {
                if (_Status == TestStatus.FailedWithChanges || _Status == TestStatus.Failure)
                    _Status = TestStatus.FailedWithChanges;
                else if (_Status == TestStatus.PassedWithChanges || _Status == TestStatus.Passed)
                    _Status = TestStatus.PassedWithChanges;
            }
            else 
            {
                foreach (TestResult result in Children)
                    result.SetChanged();
            }
        }

        /// <summary>
        /// The first Failure or FailedWithChanges is returned at once; otherwise Pending beats
        /// Ignored, which beats PassedWithChanges, and the rest is Passed. A null or empty sequence
        /// gives Pending.
        /// </summary>
        public static TestStatus GetStatus(IEnumerable<TestResult> results)
        {
            if (results == null)
                return TestStatus.Pending;

            bool isIgnored = false;
            bool isPassedWhChanges = false;
            bool isPending = false;

            bool empty = true;

            foreach (TestResult result in results)
            {
                empty = false;

                #region The order matters!

                if (result.Status == TestStatus.Failure || result.Status == TestStatus.FailedWithChanges)
                    return result.Status;

                if (!isIgnored && result.Status == TestStatus.Ignored)
                    isIgnored = true;

                if (!isPassedWhChanges && result.Status == TestStatus.PassedWithChanges)
                    isPassedWhChanges = true;

                if (!isPending && result.Status == TestStatus.Pending)
                    isPending = true;

                #endregion
            }

            if (empty)
                return TestStatus.Pending;

            if (isPending)
                return TestStatus.Pending;

            if (isIgnored)
                return TestStatus.Ignored;

            if (isPassedWhChanges)
                return TestStatus.PassedWithChanges;

            return TestStatus.Passed;
        }
        #endregion

        #region Properties

        public string Message
        {
            get
            {
                return _Message;
            }
        }

        public string ExceptionMessage
        {
            get
            {
                return _ExceptionMessage;
            }
        }

        public string ModuleName
        {
            get
            {
                return _ModuleName;
            }
        }

        public string Source
        {
            get
            {
                return _Source;
            }
        }

        /// <summary>
        /// The getter recomputes from the children through GetStatus on every read; the setter only
        /// has an effect on a result without children.
        /// </summary>
        public TestStatus Status
        {
            get
            {
                if (_Children == null || _Children.Count == 0)
                    return _Status;

                return GetStatus(_Children);
            }

            set
            {
                _Status = value;
            }
        }

        public string StackTrace
        {
            get
            {
                return _StackTrace;
            }
        }

        public string TargetSiteName
        {
            get
            {
                return _TargetSiteName;
            }
        }

        public string[] Parameters
        {
            get
            {
                return _Parameters;
            }
        }

        /// <summary>
        /// Returns a new array on each call, so callers cannot change the child list through it;
        /// null when no child was added.
        /// </summary>
        public TestResult[] Children
        {
            get
            {
                if (_Children == null)
                    return null;

                return _Children.ToArray();
            }
        }
        #endregion
    }
}
