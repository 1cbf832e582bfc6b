// The plug-in core's designer components (012) set up tool windows through the core's internal
// IToolWindowPlugInSetUp.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DevExpressSolriNexPlugInCore")]
