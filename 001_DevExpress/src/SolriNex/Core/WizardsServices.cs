using System;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using DevExpress.SolriNex.Diagnostics.Wizards;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Starts various SolriNex wizards.
    /// Wraps <see cref="EnvDTE._DTE.LaunchWizard()">DTE.LaunchWizard()</see> method.
    /// <para>For a complete overview, see: <see cref="N:DevExpress.SolriNex.Core">  Core Namespace</see>.</para>
    /// </summary>
    public sealed class WizardsServices : Service
    {
        /// <summary>
        /// File names for various wizard types.
        /// </summary>
        private const string _FormDesignerVSZ = "CR.FormDesignerItemWizard.vsz";
        /// <summary>
        /// These names are combined with a template folder path, as in LaunchStandardPlugInWizard.
        /// </summary>
        private const string _OptionsPageVSZ = "CR.OptionsPageItemWizard.vsz";
        private const string _PullDownVSZ = "CR.PullDownDesignerItemWizard.vsz";
        private const string _StandardVSZ = "CR.StandardPlugInItemWizard.vsz";
        private const string _ToolWindowVSZ = "CR.ToolWindowItemWizard.vsz";
        private const string _ProjectVSZ = "CR.SolriNexProjectWizard.vsz";

        /// <summary>
        /// ProgID of SolriNex project wizard.
        /// </summary>
        private const string PROGID_SolriNexProjectWizard = "DevExpress.SolriNex.Wizards.SolriNexProjectWizard";

        /// <summary>
        /// Private fields that store various wizard paths.
        /// </summary>
        private string _CSharpProjectItemsPath;
        /// <summary>
        /// Each path is String.Empty when its language is not installed or after the service is
        /// finalized.
        /// </summary>
        private string _CSharpProjectsPath;
        private string _BasicProjectItemsPath;
        private string _BasicProjectsPath;

        /// <summary>
        /// Internal constructor.
        /// <para>This is an internal service, managed by the SolriNex infrastructure.</para> 
        /// </summary>
        internal WizardsServices()
        {
        }

        /// <summary>
        /// Initializes Wizards service.
        /// </summary>
        /// <param name="cause">Initialize cause.</param>
        protected internal override void InitializeService(InitializeCause cause)
        {
            // Allways check for C# and VB.NET support.
            EnvDTE.DTE aDte = SolriNex.ApplicationObject;
            // A failure for one language does not stop the other language from being checked.
            EnvDTE.Solution aSln = aDte.Solution;
            try
            {
                // The first of the two calls can throw; if it does, both paths for that language
                // are set back to empty.
                _CSharpProjectItemsPath = aSln.ProjectItemsTemplatePath("{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}");
                _CSharpProjectsPath = aSln.get_TemplatePath("{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}");
            } catch
            {
                // The service logs a warning and goes on starting up instead of failing.
                Log.SendWarning("Visual C#.NET is not installed.");
                _CSharpProjectItemsPath = String.Empty;
                _CSharpProjectsPath = String.Empty;
            }
            try
            {
                // Handled the same way as the C# paths above, with its own try block.
                _BasicProjectItemsPath = aSln.ProjectItemsTemplatePath("{F184B08F-C81C-45F6-A57F-5ABD9991F28F}");
                _BasicProjectsPath = aSln.get_TemplatePath("{F184B08F-C81C-45F6-A57F-5ABD9991F28F}");
            } catch
            {
                Log.SendWarning("Visual Basic.NET is not installed.");
                _BasicProjectItemsPath = String.Empty;
                _BasicProjectsPath = String.Empty;
            }
            Log.SendMsg("WizardsServices initialized.");
        }

        /// <summary>
        /// Finalizes Wizards service.
        /// </summary>
        /// <param name="cause">Finalize cause.</param>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            // Reset to empty rather than null, so Path.Combine can still be called on them after
            // finalizing.
            _CSharpProjectItemsPath = String.Empty;
            _BasicProjectItemsPath = String.Empty;
            _CSharpProjectsPath = String.Empty;
            _BasicProjectsPath = String.Empty;
            Log.SendMsg("WizardsServices is finalized.");
        }

        protected internal override string Name
        {
            // The name that identifies this service.
            get { return "Wizards"; }
        }

        /// <summary>
        /// Starts SolriNex project wizard.
        /// </summary>
        public void LaunchSolriNexPlugInWizard()
        {
            // On newer Visual Studio versions the launcher type is loaded by reflection; otherwise
            // a temporary VSZ file is written.
            if (SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005))
            {
                // LoadWithPartialName returns null when the assembly cannot be found, which is
                // checked next.
                Assembly aWizardsAssembly = Assembly.LoadWithPartialName("DevExpress.ZenmeRix.Wizards80");
                if (aWizardsAssembly == null)
                {
                    Log.SendError("Could not load wizards assembly.");
                    return;
                }
                // GetType returns null when the type is not found, which is checked next.
                Type aProjectWizardLauncher = aWizardsAssembly.GetType("DevExpress.ZenmeRix.Wizards80.NewPlugInLauncher");
                if (aProjectWizardLauncher == null)
                {
                    Log.SendError("Could not find 'New Plug-in' launcher.");
                    return;
                }
                INewPlugInLauncher aLauncher;
                try
                {
                    // CreateInstance can throw, and the cast throws if the type does not implement
                    // INewPlugInLauncher.
                    aLauncher = (INewPlugInLauncher)Activator.CreateInstance(aProjectWizardLauncher);
                }
                catch (Exception ex)
                {
                    Log.SendException("Exception occurred while attempting to create 'New Plug-in' launcher.", ex);
                    return;
                }
                // The launcher is only called after it has been created without error.
                aLauncher.Launch(SolriNex.ApplicationObject);
            }
            else
            {
                // The folder stays empty when no solution is open.
                string aSolutionFolder = string.Empty;
                EnvDTE.Solution aSolution = ((EnvDTE._DTE)SolriNex.ApplicationObject).Solution;
                if (((EnvDTE._Solution)aSolution).IsOpen)
                    aSolutionFolder = Path.GetDirectoryName(((EnvDTE._Solution)aSolution).FullName);
                // Creates an empty temporary file, which the wizard data below overwrites.
                string aTempFile = Path.GetTempFileName();
                StringCollection aData = new StringCollection();
                // The header line and the Wizard= line make up a minimal VSZ file that points at
                // the project wizard's ProgID.
                aData.Add("VSWIZARD 7.0");
                aData.Add("Wizard=" + PROGID_SolriNexProjectWizard);
                aData.Add("Param=<unknown language>");
                aData.Add("Param=<unknown project name>");
                SolriNex.File.WriteTextFile(aTempFile, aData);
                // LaunchWizard takes the parameter array by ref, and the slots are read by their
                // position.
                object[] aParams = new object[7];
                // Wizard type.
                aParams[0] = "{0F90E1D0-4999-11D1-B6D1-00A0C90F2744}";
                // Wizard parameter list.
                aParams[1] = String.Empty;
                // Slot 2 is the folder of the open solution, or empty when no solution is open.
                aParams[2] = aSolutionFolder;
                aParams[3] = String.Empty;
                aParams[4] = false;
                aParams[5] = String.Empty;
                aParams[6] = false;
                try
                {
                    ((EnvDTE._DTE)SolriNex.ApplicationObject).LaunchWizard(aTempFile, ref aParams);
                }
                finally
                {
                    // The temporary file is deleted whether or not LaunchWizard throws.
                    File.Delete(aTempFile);
                }
            }
        }

        /// <summary>
        /// Starts standard SolriNex plug-in wizard.
        /// </summary>
        /// <param name="aProject">Project where to create plug-in item from <b>CR.StandardPlugInItemWizard.vsz</b>.</param>
        /// <param name="aItemLocation">Item Location.</param>
        /// <param name="aItemName">Item Name.</param>
        public void LaunchStandardPlugInWizard(EnvDTE.Project aProject, string aItemLocation, string aItemName)
        {
            // Uses the C# item template folder; if C# is not installed that path is empty, so only
            // the file name is left.
            LaunchAddItemWizard(Path.Combine(_CSharpProjectItemsPath, _StandardVSZ), aProject, aItemLocation, aItemName, true);
        }

        /// <summary>
        /// Starts standard SolriNex plug-in wizard.
        /// </summary>
        /// <param name="aProject">Project where to create plug-in item from <b>CR.StandardPlugInItemWizard.vsz</b>.</param>
        /// <param name="aItemLocation">Item Location.</param>
        /// <param name="aItemName">Item Name.</param>
        /// <param name="aCustomParams">Array of custom parameters to pass.</param>
        public void LaunchStandardPlugInWizard(EnvDTE.Project aProject, string aItemLocation, string aItemName, object[] aCustomParams)
        {
            // The same as the overload above, but passes custom parameters as well.
            LaunchAddItemWizard(Path.Combine(_CSharpProjectItemsPath, _StandardVSZ), aProject, aItemLocation, aItemName, true, aCustomParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProjectName">Project Name.</param>
        /// <param name="aProjectItems">Project Items.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aProjectInstallDirectory">Project installation directory.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        /// <param name="aCustomParams">Custom params to pass to <see cref="!:IWizard.Execute()"/> function.</param>
        public void LaunchAddItemWizard(string aVSZFileName, string aProjectName, EnvDTE.ProjectItems aProjectItems, string aItemLocation, string aItemName, string aProjectInstallDirectory, bool aRunSilent, object[] aCustomParams)
        {
            // Check args.
            if (aVSZFileName == null)
                throw new ArgumentNullException("aVSZFileName");
            // The checks run in order, so null gives ArgumentNullException and empty gives
            // ArgumentException before any file lookup.
            if (aVSZFileName == String.Empty)
                throw new ArgumentException("aVSZFileName cannot be empty.");
            // The file must exist before it is read and copied.
            if (!File.Exists(aVSZFileName))
                throw new FileNotFoundException("aVSZFileName not found.", aVSZFileName);
            // Each custom parameter is converted with ToString, so a null element throws
            // NullReferenceException.
            if (aCustomParams == null)
                throw new ArgumentNullException("aCustomParams");

            // Create temporary VSZ file.
            string aTempFile = Path.GetTempFileName();
            try
            {

            // Fill data in.
            StringCollection aData = SolriNex.File.ReadTextFile(aVSZFileName);
            // Add custom params.
            for (int i = 0; i < aCustomParams.Length; i++)
                aData.Add("Param=" + aCustomParams[i].ToString());

            // Write VSZ file.
            SolriNex.File.WriteTextFile(aTempFile, aData);

            // Invoke wizard.
            object[] args = new object[7];
            // This wizard-type GUID differs from the new-project one only in its eighth digit; it
            // is used for Add Item.
            args[0] = "{0F90E1D1-4999-11D1-B6D1-00A0C90F2744}";
            // The slots after the type GUID follow the order of this method's parameters.
            args[1] = aProjectName;
            args[2] = aProjectItems;
            args[3] = aItemLocation;
            args[4] = aItemName;
            args[5] = aProjectInstallDirectory;
            args[6] = aRunSilent;
            ((EnvDTE._DTE)SolriNex.ApplicationObject).LaunchWizard(aTempFile, ref args);
            }
            finally
            {
                // The temporary copy is deleted whether or not LaunchWizard throws.
                File.Delete(aTempFile);
            }
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProjectName">Project Name.</param>
        /// <param name="aProjectItems">Project Items.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aProjectInstallDirectory">Project installation directory.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        public void LaunchAddItemWizard(string aVSZFileName, string aProjectName, EnvDTE.ProjectItems aProjectItems, string aItemLocation, string aItemName, string aProjectInstallDirectory, bool aRunSilent)
        {
            // Check args.
            if (aVSZFileName == null)
                throw new ArgumentNullException("aVSZFileName");
            // The same checks as the overload with custom parameters, except that aCustomParams is
            // not checked.
            if (aVSZFileName == String.Empty)
                throw new ArgumentException("aVSZFileName cannot be empty.");
            if (!File.Exists(aVSZFileName))
                throw new FileNotFoundException("aVSZFileName not found.", aVSZFileName);

            // Invoke wizard.
            object[] aParams = new object[7];
            // No temporary file is needed here, because the VSZ file is passed to the wizard
            // unchanged.
            aParams[0] = "{0F90E1D1-4999-11D1-B6D1-00A0C90F2744}";
            aParams[1] = aProjectName;
            aParams[2] = aProjectItems;
            aParams[3] = aItemLocation;
            aParams[4] = aItemName;
            aParams[5] = aProjectInstallDirectory;
            aParams[6] = aRunSilent;
            ((EnvDTE._DTE)SolriNex.ApplicationObject).LaunchWizard(aVSZFileName, ref aParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aProjectInstallDirectory">Project installation directory.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        /// <param name="aCustomParams">Custom params to pass to wizard.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, string aItemName, string aProjectInstallDirectory, bool aRunSilent, object[] aCustomParams)
        {
            // Check args.
            if (aProject == null)
                throw new ArgumentNullException("aProject");

            // Reads the project's name and items, then passes them to the overload that takes
            // names.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, aItemName, aProjectInstallDirectory, aRunSilent, aCustomParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aProjectInstallDirectory">Project installation directory.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, string aItemName, string aProjectInstallDirectory, bool aRunSilent)
        {
            // Check args.
            if (aProject == null)
                throw new ArgumentNullException("aProject");

            // The same as above, without custom parameters.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, aItemName, aProjectInstallDirectory, aRunSilent);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        /// <param name="aCustomParams">Custom params to pass to wizard.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, string aItemName, bool aRunSilent, object[] aCustomParams)
        {
            // Has no null check, so a null project throws NullReferenceException here.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, aItemName, String.Empty, aRunSilent, aCustomParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <remarks>
        /// Does not set project install dir.
        /// </remarks>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aItemName">Item name.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, string aItemName, bool aRunSilent)
        {
            // The install directory is passed as an empty string.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, aItemName, String.Empty, aRunSilent);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <remarks>
        /// Does not set project install dir.
        /// </remarks>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        /// <param name="aCustomParams">Custom params to pass to wizard.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, bool aRunSilent, object[] aCustomParams)
        {
            // The item name comes from the location: "Forms\TestComponent.cs" gives
            // "TestComponent".
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, Path.GetFileNameWithoutExtension(aItemLocation), String.Empty, aRunSilent, aCustomParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <example>
        /// <para>This example adds form designer to the current project.</para>
        /// <para><code language="C#">
        /// SolriNex.Wizards.LaunchAddItemWizard(
        ///     "CR.FormDesignerItemWizard.vsz", 
        ///     SolriNex.Project, 
        ///     "TestComponent.cs");</code></para>
        /// <para>This example adds standard component item to the current project.</para>
        /// <para><code language="C#">
        /// SolriNex.Wizards.LaunchAddItemWizard(
        ///	    "CR.StandardPlugInItemWizard.vsz", 
        ///	    SolriNex.Project,
        ///	    "SolriNexPlugInForm.cs");</code></para>
        /// </example>
        /// <remarks>
        /// Does not set project install dir.
        /// </remarks>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aRunSilent">Executes the wizard silently and returns.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, bool aRunSilent)
        {
            // The item name is taken from the location, and the install directory is empty.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, Path.GetFileNameWithoutExtension(aItemLocation), String.Empty, aRunSilent);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <remarks>
        /// Does not set project install dir.
        /// </remarks>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        /// <param name="aCustomParams">Custom params to pass to wizard.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation, object[] aCustomParams)
        {
            // runSilent is fixed at false, so the wizard UI is shown.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, Path.GetFileNameWithoutExtension(aItemLocation), String.Empty, false, aCustomParams);
        }

        /// <summary>
        /// Starts an 'Add Item' wizard.
        /// </summary>
        /// <remarks>
        /// Does not set project install dir.
        /// </remarks>
        /// <param name="aVSZFileName">Item template name.</param>
        /// <param name="aProject">Project to receive new item.</param>
        /// <param name="aItemLocation">Item target location.</param>
        public void LaunchAddItemWizard(string aVSZFileName, EnvDTE.Project aProject, string aItemLocation)
        {
            // Both runSilent and custom parameters are left out.
            LaunchAddItemWizard(aVSZFileName, aProject.Name, aProject.ProjectItems, aItemLocation, Path.GetFileNameWithoutExtension(aItemLocation), String.Empty, false);
        }

        /// <summary>
        /// Starts wizard to create new project.
        /// </summary>
        /// <example>
        /// <para>This sample will create a new project named 'My Project' inside folder specified in the CR.SolriNexProject.vsz file without silent mode.</para>
        /// <para><code language="C#">		
        /// SolriNex.Wizards.LaunchNewProjectWizard("CR.SolriNexProject.vsz",
        ///	    "My Project", 
        ///	    @"c:\Projects\", 
        ///	    @"c:\Projects\My Project", 
        ///	    false, 
        ///	    @"c:\Solutions\Solution", 
        ///	    false);</code></para>
        /// </example>
        /// <param name="vszFileName">VSZ shortcut file.</param>
        /// <param name="projectName">Project name.</param>
        /// <param name="localDirectory">Local directory where is project is being created and stored.</param>
        /// <param name="installationDirectory">Project installation directory.</param>
        /// <param name="exclusive">Exclusive mode.</param>
        /// <param name="solutionName">Solution file name.</param>
        /// <param name="runSilent">Runs the wizard without any visual output (dialogs, etc).</param>
        /// <param name="customParams">Custom wizard parameters.</param>
        /// <remarks>
        /// Uses standard method from <see cref="EnvDTE._DTE.LaunchWizard" /> to launch the wizard.
        /// </remarks>
        public void LaunchNewProjectWizard(string vszFileName, string projectName, string localDirectory, string installationDirectory, bool exclusive, string solutionName, bool runSilent, object[] customParams)
        {
            // Unlike the Add Item wizard, an empty path is not rejected here; File.Exists simply
            // returns false for it.
            if (vszFileName == null)
                throw new ArgumentNullException("vszFileName");
            if (!File.Exists(vszFileName))
                throw new FileNotFoundException("File not found", vszFileName);
            // Each element is converted with ToString, so a null element throws.
            if (customParams == null)
                throw new ArgumentNullException("customParams");

            // The wizard is run on a temporary copy that holds the appended Param= lines, so the
            // source VSZ file is not changed.
            string tempFileName = Path.GetTempFileName();
            try
            {
            StringCollection data = SolriNex.File.ReadTextFile(vszFileName);
            for (int i = 0; i < customParams.Length; i++)
                data.Add("Param=" + customParams[i].ToString());
            SolriNex.File.WriteTextFile(tempFileName, data);

            // Invoke wizard.
            object[] args = new object[7];
            // This is the same new-project GUID used by LaunchSolriNexPlugInWizard.
            args[0] = "{0F90E1D0-4999-11D1-B6D1-00A0C90F2744}";
            args[1] = projectName;
            args[2] = localDirectory;
            args[3] = installationDirectory;
            args[4] = exclusive;
            args[5] = solutionName;
            args[6] = runSilent;
            ((EnvDTE._DTE)SolriNex.ApplicationObject).LaunchWizard(tempFileName, ref args);
            }
            finally
            {
                // Deleted whether or not LaunchWizard throws.
                File.Delete(tempFileName);
            }
        }

        /// <summary>
        /// Starts wizard to create new project.
        /// </summary>
        /// <example>
        /// <para>This sample will create a new project named 'My Project' inside folder specified in the CR.SolriNexProject.vsz file without silent mode.</para>
        /// <para><code language="C#">		
        /// SolriNex.Wizards.LaunchNewProjectWizard("CR.SolriNexProject.vsz",
        ///	    "My Project", 
        ///	    @"c:\Projects\", 
        ///	    @"c:\Projects\My Project", 
        ///	    false, 
        ///	    @"c:\Solutions\Solution", 
        ///	    false);</code></para>
        /// </example>
        /// <param name="vszFileName">VSZ shortcut file.</param>
        /// <param name="projectName">Project name.</param>
        /// <param name="localDirectory">Local directory where is project is being created and stored.</param>
        /// <param name="installationDirectory">Project installation directory.</param>
        /// <param name="exclusive">Exclusive mode.</param>
        /// <param name="solutionName">Solution file name.</param>
        /// <param name="runSilent">Runs the wizard without any visual output (dialogs, etc).</param>
        /// <remarks>
        /// Uses standard method from <see cref="EnvDTE._DTE.LaunchWizard" /> to launch the wizard.
        /// </remarks>
        public void LaunchNewProjectWizard(string vszFileName, string projectName, string localDirectory, string installationDirectory, bool exclusive, string solutionName, bool runSilent)
        {
            // The VSZ file is passed straight to LaunchWizard without a temporary copy.
            if (vszFileName == null)
                throw new ArgumentNullException("vszFileName");
            if (!File.Exists(vszFileName))
                throw new FileNotFoundException("File not found", vszFileName);

            // Invoke wizard.
            object[] args = new object[7];
            // The slots follow this method's parameter order.
            args[0] = "{0F90E1D0-4999-11D1-B6D1-00A0C90F2744}";
            args[1] = projectName;
            args[2] = localDirectory;
            args[3] = installationDirectory;
            args[4] = exclusive;
            args[5] = solutionName;
            args[6] = runSilent;
            ((EnvDTE._DTE)SolriNex.ApplicationObject).LaunchWizard(vszFileName, ref args);
        }
    }
}
