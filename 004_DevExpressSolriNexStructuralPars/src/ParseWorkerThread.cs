/*
 * A process-wide singleton that feeds source files and assembly models to one background queue
 * worker, which loads each item's cache on its own named thread. Start creates the worker and
 * hooks its events; Stop unhooks and disposes it. The Add methods collect files from solutions,
 * projects, file lists or references and enqueue them. Every member checks for the worker, so
 * calls made before Start or after Stop do nothing, and the counters report false or -1. The
 * worker's started, finished and item events are raised again with this object as the sender.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.ZenmeRix.Common;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.Threading;

namespace DevExpress.SolriNex.StructuralParser
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  public sealed class ParseWorkerThread
  {
    /// <summary>
    /// Created when the type is initialized; the private constructor means this is the only
    /// instance.
    /// </summary>
    private static ParseWorkerThread _Instance = new ParseWorkerThread();

    private ParseWorkerThread()
    {
    }

    /// <summary>
    /// Null until Start and again after Stop.
    /// </summary>
    private BackgroundParser _BackgroundParser;

    private void ehProcessingFinished(object sender, ProcessingFinishedEventArgs e)
    {
      OnFinished();
    }

    private void ehProcessingStarted(object sender, ProcessingStartedEventArgs e)
    {
      OnStarted(e);
    }

    private void ehItemProcessed(object sender, ItemProcessedEventArgs<SourceFile> e)
    {
      if (ItemProcessed != null)
        ItemProcessed(this, e);
    }

    private void OnStarted(ProcessingStartedEventArgs e)
    {
      if (Started != null)
        Started(this, e);
    }

    private void OnFinished()
    {
      if (Finished != null)
        Finished(this, EventArgs.Empty);
    }

    /// <summary>
    /// Skips nodes that aren't ProjectElement and joins each project's files in project order. A
    /// null solution or project list gives an empty list, never null.
    /// </summary>
    private IEnumerable<SourceFile> GetFilesFromSolution(SolutionElement solution)
    {
      List<SourceFile> files = new List<SourceFile>();

      if (solution == null)
        return files;

      NodeList projects = solution.ProjectElements;
      if (projects == null)
        return files;

      int count = projects.Count;
      for (int i = 0; i < count; i++)
      {
        ProjectElement project = projects[i] as ProjectElement;
        if (project != null)
          files.AddRange(GetFilesFromProject(project));
      }
      return files;
    }

    private IEnumerable<SourceFile> GetFilesFromProject(ProjectElement project)
    {
      List<SourceFile> files = new List<SourceFile>();

      if (project == null)
        return files;

      files.AddRange(GetFiles(project.AllFiles));

      return files;
    }

    /// <summary>
    /// Follows the same walk as GetFilesFromSolution, but gathers the assembly models behind each
    /// project's references instead of its source files.
    /// </summary>
    private IEnumerable<SourceFile> GetAssemblyModelsFromSolution(SolutionElement solution)
    {
      List<SourceFile> files = new List<SourceFile>();

      if (solution == null)
        return files;

      NodeList projects = solution.ProjectElements;
      if (projects == null)
        return files;

      int count = projects.Count;
      for (int i = 0; i < count; i++)
      {
        ProjectElement project = projects[i] as ProjectElement;
        if (project != null)
          files.AddRange(GetAssemblyModelsFromProject(project));
      }
      return files;
    }

    private IEnumerable<SourceFile> GetAssemblyModelsFromProject(ProjectElement project)
    {
      List<SourceFile> files = new List<SourceFile>();

      if (project == null)
        return files;

      NodeList list = project.AssemblyReferences;
      int count = list.Count;
      for (int i = 0; i < count; i++)
      {
        AssemblyReference reference = list[i] as AssemblyReference;
        // References without a loaded assembly model are skipped. The cast to SourceFile throws
        // for a model that isn't one.
        if (reference != null && reference.AssemblyModel != null)
          files.Add((SourceFile)reference.AssemblyModel);
      }

      return files;
    }

    /// <summary>
    /// Keeps only entries that are SourceFile, in list order.
    /// </summary>
    private IEnumerable<SourceFile> GetFiles(NodeList files)
    {
      List<SourceFile> list = new List<SourceFile>();

      if (files == null)
        return list;

      int count = files.Count;
      for (int i = 0; i < count; i++)
      {
        SourceFile file = files[i] as SourceFile;
        if (file != null)
          list.Add(file);
      }
      return list;
    }

    private void StartWorker()
    {
      // An existing worker is stopped first, so its handlers are removed and it is disposed.
      // Otherwise events from two workers would reach the same subscribers.
      if (_BackgroundParser != null)
        StopWorker();

      _BackgroundParser = new BackgroundParser();
      _BackgroundParser.ProcessingStarted += ehProcessingStarted;
      _BackgroundParser.ProcessingFinished += ehProcessingFinished;
      _BackgroundParser.ItemProcessed += ehItemProcessed;
    }

    private void StopWorker()
    {
      if (_BackgroundParser == null)
        return;

      // Handlers are detached before disposal, and the field is cleared so later calls become
      // no-ops until Start runs again.
      _BackgroundParser.ProcessingStarted -= ehProcessingStarted;
      _BackgroundParser.ProcessingFinished -= ehProcessingFinished;
      _BackgroundParser.ItemProcessed -= ehItemProcessed;

      _BackgroundParser.Dispose();
      _BackgroundParser = null;
    }

    internal void Cancel()
    {
      if (_BackgroundParser == null)
        return;

      // Forwards to the worker's Clear; the worker itself stays, with its event subscriptions.
      _BackgroundParser.Clear();
    }

    internal void AddFile(SourceFile file)
    {
      if (file == null || _BackgroundParser == null)
        return;

      _BackgroundParser.Enqueue(file);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public static void Start()
    {
      _Instance.StartWorker();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public static void Stop()
    {
      _Instance.StopWorker();
    }

    public void AddSolution(SolutionElement solution)
    {
      if (solution == null || _BackgroundParser == null)
        return;

      _BackgroundParser.Enqueue(GetFilesFromSolution(solution));
    }

    public void AddProject(ProjectElement project)
    {
      if (project == null || _BackgroundParser == null)
        return;

      _BackgroundParser.Enqueue(GetFilesFromProject(project));
    }

    public void AddFiles(NodeList files)
    {
      if (files == null || _BackgroundParser == null)
        return;

      _BackgroundParser.Enqueue(GetFiles(files));
    }

    public void AddReference(AssemblyReference reference)
    {
      if (reference == null)
        return;

      // Defaults to ScopeOptions.None. The worker check happens in the model overload this calls.
      AddReference(reference.AssemblyModel, ScopeOptions.None);
    }

    public void AddReference(AssemblyReference reference, ScopeOptions options)
    {
      if ((reference == null) || (_BackgroundParser == null))
        return;
      AssemblyModelBase assemblyModel = reference.AssemblyModel;
      AddReference(assemblyModel, options);
    }

    public void AddReference(AssemblyModelBase model)
    {
      AddReference(model, ScopeOptions.None);
    }

    public void AddReference(AssemblyModelBase model, ScopeOptions options)
    {
      if (model == null || _BackgroundParser == null)
        return;

      // The scope options are set on the model before it is queued, so they are in place when the
      // worker takes it.
      model.SetScopeOptions(options);
      _BackgroundParser.Enqueue((SourceFile)model);
    }

    public void Suspend()
    {
      if (_BackgroundParser == null)
        return;

      _BackgroundParser.Suspend();
    }

    public void Resume()
    {
      if (_BackgroundParser == null)
        return;

      _BackgroundParser.Resume();
    }

    public bool HasFilesToParse
    {
      get
      {
        // True only while a worker exists and still has queued items.
        return _BackgroundParser != null && _BackgroundParser.RemainingItems > 0;
      }
    }

    public bool IsParsing
    {
      get
      {
        return _BackgroundParser != null && _BackgroundParser.IsWorking;
      }
    }

    public int ItemCount
    {
      get
      {
        // -1 means there is no worker, which is kept apart from 0, an empty queue.
        if (_BackgroundParser == null)
          return -1;

        return _BackgroundParser.RemainingItems;
      }
    }

    public event EventHandler<ProcessingStartedEventArgs> Started;
    public event EventHandler Finished;
    public event EventHandler<ItemProcessedEventArgs<SourceFile>> ItemProcessed;

    public static ParseWorkerThread Instance
    {
      get
      {
        return _Instance;
      }
    }

    /// <summary>
    /// Worker that loads each queued item's cache on its own thread.
    /// </summary>
    class BackgroundParser : BackgroundQueueWorker<SourceFile>
    {
      protected override void ProcessItemAsync(SourceFile item)
      {
        // Null items are skipped.
        if (item == null)
          return;

        // Locks on the file itself, so other code that locks the same SourceFile can't run at the
        // same time as its cache load.
        lock (item)
          item.LoadCache();
      }

      protected override string ThreadName
      {
        get
        {
          return "ZenmeRix Parser Thread";
        }
      }
    }
  }
}
