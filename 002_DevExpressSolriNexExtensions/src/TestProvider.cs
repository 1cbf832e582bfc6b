/*
 * Pairs a test provider component with a designer that offers an Add Test verb while SolriNex is
 * initialized. When attached, the designer points the provider's Target at the designer host's
 * root component. Choosing the verb switches to the code view, finds the class named after the
 * target's site name in the active document's code model, moves the caret to the end of that
 * class's last method, starts a new line and inserts the text from GenerateTestCode as a text
 * expansion. A null target shows an error box; any other lookup that finds nothing ends the action
 * silently.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.ComponentModel.Design;
using EnvDTE;
using DevExpress.SolriNex.Core;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Extensions
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    /// <summary>
    /// This attribute is what gives the component its Add Test verb and its Target setup at design
    /// time.
    /// </summary>
    [Designer(typeof(TestProviderDesigner))]
    public class TestProvider : TestProviderBase
    {
        // Methods
        public TestProvider()
        {
            this.InitializeComponent();
        }

        public TestProvider(IContainer container)
        {
            container.Add(this);
            this.InitializeComponent();
        }

        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        private void InitializeComponent()
        {
            this.components = new Container();
        }

        /// <summary>
        /// Releases the container built in InitializeComponent before base disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private IContainer components;
    }

    public class TestProviderDesigner : ComponentDesigner
    {
        // Methods
        public TestProviderDesigner()
        {
            // The verb collection is built once, with a single Add Test verb wired to
            // OnAddTestClick; Verbs hands it out only while SolriNex is initialized.
            this._Verbs = new DesignerVerbCollection(new DesignerVerb[] { new DesignerVerb("Add Test", new EventHandler(this.OnAddTestClick)) });
        }

        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            // The host is fetched through the component's site, so Initialize expects a sited
            // component.
            this._DesignerHost = (IDesignerHost)component.Site.GetService(typeof(IDesignerHost));
            // Only TestProvider instances get a Target; it becomes the root component, the object
            // the designer is editing.
            if (component is TestProvider)
            {
                ((TestProvider)component).Target = (Component) _DesignerHost.RootComponent;
            }
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        /// <summary>
        /// Returns the CodeFunction nearest the end of the collection, or null when the collection
        /// holds none.
        /// </summary>
        private CodeFunction FindLastMethod(CodeElements elements)
        {
            CodeFunction result;
            // EnvDTE CodeElements are indexed from 1, so the loop runs from Count down to 1.
            // Example: members field, Run(), Stop(), property Name yield Stop(), the first
            // function met from the end.
            for (int i = elements.Count; i >= 1; i--)
            {
                if (elements.Item(i) is CodeFunction)
                {
                    result = (CodeFunction)elements.Item(i);
                    return result;
                }
            }
            result = null;
            return result;
        }

        /// <summary>
        /// Depth-first search for a class by simple name, returning the first match or null.
        /// </summary>
        private CodeClass FindClass(CodeElements elements, string name)
        {
            CodeClass result = null;
            for (int i = 1; i <= elements.Count; i++)
            {
                // Only namespaces are descended into, so classes nested inside other classes are
                // never matched.
                if (elements.Item(i) is EnvDTE.CodeNamespace)
                {
                    EnvDTE.CodeNamespace ns = (EnvDTE.CodeNamespace)elements.Item(i);
                    // A null result from one namespace lets the loop go on to the next element.
                    result = this.FindClass(ns.Members, name);
                    if (result != null)
                    {
                        break;
                    }
                }
                else if ((elements.Item(i) is CodeClass) && (elements.Item(i).Name == name))
                {
                    result = (CodeClass)elements.Item(i);
                    break;
                }
            }
            return result;
        }

        private string GenerateTestCode()
        {
            string str = "";
            return str;
        }

        private CodeMemberMethod CreateTestMethod()
        {
            CodeAttributeDeclaration declarationTest = new CodeAttributeDeclaration();
            declarationTest.Name = "Test";
            string attributeMarker = SolriNex.TextCommands.Format("Marker");
            CodePrimitiveExpression expr = new CodePrimitiveExpression(attributeMarker + "Test name");
            CodeAttributeArgument arg = new CodeAttributeArgument(expr);
            declarationTest.Arguments.Add(arg);
            CodeMemberMethod testMethod = new CodeMemberMethod();
            testMethod.Name = SolriNex.TextCommands.Format("BlockAnchor") + "Test" + SolriNex.TextCommands.Format("Cursor");
            testMethod.ReturnType = new CodeTypeReference("System.Void");
            testMethod.Attributes = MemberAttributes.Public | MemberAttributes.Final;
            CodeParameterDeclarationExpression senderArg = new CodeParameterDeclarationExpression();
            senderArg.Name = "sender";
            senderArg.Type = new CodeTypeReference("System.Object");
            testMethod.Parameters.Add(senderArg);
            senderArg = new CodeParameterDeclarationExpression();
            senderArg.Name = "ea";
            senderArg.Type = new CodeTypeReference("TestEventArgs");
            testMethod.Parameters.Add(senderArg);
            testMethod.CustomAttributes.Add(declarationTest);
            return testMethod;
        }

        private void OnAddTestClick(object sender, EventArgs e)
        {
            if (SolriNex.Initialized)
            {
                // The designer's component is cast to TestProviderBase to reach Target.
                TestProviderBase testProviderBase = (TestProviderBase)Component;
                System.ComponentModel.IComponent target = testProviderBase.Target;
                if (target == null)
                {
                    // A missing target stops the action with an error box before any code is
                    // searched.
                    MessageBox.Show("TestTarget can't be null.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // Switching to the code view makes the designed file's code the active text
                    // document that the following steps read.
                    SolriNex.Command.Execute("View.ViewCode");
                    if (SolriNex.Documents.ActiveTextDocument != null)
                    {
                        // The target's site name serves as the class name to search for; with
                        // Target set in Initialize, this is the root component's site name.
                        string targetClassName = target.Site.Name;                        
                        FileCodeModel fileCodeModel = SolriNex.Documents.ActiveTextDocument.ProjectItem.FileCodeModel; 
                        // The search starts at the file's top-level code elements.
                        CodeClass classTarget = this.FindClass(fileCodeModel.CodeElements, targetClassName);
                        if (classTarget != null)
                        {
                            CodeFunction lastMethodElement = this.FindLastMethod(classTarget.Members);
                            if (lastMethodElement != null)
                            {
                                TextView textView = SolriNex.TextViews.Active;
                                if (textView != null)
                                {
                                    // Moving to the last method's end point puts the caret just
                                    // after that method, so new text lands after it and still
                                    // inside the class.
                                    textView.Caret.MoveTo(lastMethodElement.EndPoint.Line, lastMethodElement.EndPoint.DisplayColumn);
                                    // The line break gives the expansion text a fresh line of its
                                    // own.
                                    textView.Caret.Insert("\r\n");
                                    SolriNex.TextExpansions.Insert(GenerateTestCode(), true);
                                }
                            }
                        }
                    }
                }
            }
        }
        // Properties
        public override DesignerVerbCollection Verbs
        {
            get
            {
                // With no SolriNex running, no verbs are offered.
                if (SolriNex.Initialized)
                    return _Verbs;
                return null;
            }
        }   
        private IDesignerHost _DesignerHost;
        private DesignerVerbCollection _Verbs;
    }
}
