/*
 * Watches the directory that contains a project's file, including its subdirectories, and forwards
 * file and directory changes to the project and to the source model service. The constructor
 * resolves that directory from the project's full name, falling back to FullPathPropertyValue if
 * resolving the path throws, and creates a FileSystemWatcher only when the directory exists. Start
 * sets the watcher up and subscribes its handlers; Stop unsubscribes them and disables events.
 * Every change, create, delete and rename event passes through OnFileChanged, and renames of
 * directories also call RenameDirectory. The static EnableEvents flag mutes every instance at
 * once.
 */
using System;
using System.IO;
using Encoding = System.Text.Encoding;
using DevExpress.SolriNex.Diagnostics.Parser;

namespace DevExpress.SolriNex.StructuralParser {
	public class DiskFilesWatcher {
		/// <summary>
		/// Static, so one value is shared by every watcher, and each constructor call sets it back
		/// to true.
		/// </summary>
		public static bool EnableEvents;

		private ProjectElement _Project;
        private FileSystemWatcher _Watcher;
        private bool _Started;

		public DiskFilesWatcher(ProjectElement project) {
			if (project == null) {
				throw new NullReferenceException("project");
			}
			EnableEvents = true;
			_Project = project;
			// FullName is treated as the path of the project file, and the directory containing it
			// is watched. For example, C:\src\App\App.csproj leads to C:\src\App.
			string projectDirectory = project.FullName;
			if (projectDirectory == null || projectDirectory.Length == 0)
				return;
		    string projectPath = null;

			try {
				projectDirectory = Path.GetFullPath(projectDirectory);
				if (projectDirectory == null || projectDirectory.Length == 0)
					return;
				projectDirectory = Path.GetDirectoryName(projectDirectory);
                projectPath = projectDirectory;
			} catch (Exception e) {
				Log.SendException("Couldn't get project full path.", e);
                projectPath = project.FullPathPropertyValue;
				Log.SendMsg("Project path is set to: {0}", projectPath);
			}

            // Directory.Exists is false for a null or empty path, in which case no watcher exists
            // and Start and Stop do nothing.
            if (Directory.Exists(projectPath))
                LoadFileSystemWatcher(projectPath);
		}

		private ProjectElement Project {
			get { return _Project; }
		}

        private FileSystemWatcher Watcher {
            get { return _Watcher; }
        }

		/// <summary>
		/// The watcher starts with events disabled, so nothing is reported until Start.
		/// </summary>
		private void LoadFileSystemWatcher(string path) {
            _Watcher = new FileSystemWatcher(path);
		}

		private void ehChanged(object sender, FileSystemEventArgs e) {
			if (!EnableEvents)
				return;
			OnFileChanged(e.FullPath);
		}
		private void ehCreated(object sender, FileSystemEventArgs e) {
			if (!EnableEvents)
				return;
			OnFileChanged(e.FullPath);
		}
		private void ehDeleted(object sender, FileSystemEventArgs e) {
			if (!EnableEvents)
				return;
			OnFileChanged(e.FullPath);
		}
		/// <summary>
		/// The rename is first reported under the new path. The path is checked after the rename,
		/// so only a renamed directory also triggers OnDirectoryRenamed.
		/// </summary>
		private void ehRenamed(object sender, RenamedEventArgs e) {
			if (!EnableEvents)
				return;
		    OnFileChanged(e.FullPath);
            if (Directory.Exists(e.FullPath))
                OnDirectoryRenamed(e.OldFullPath, e.FullPath);
		}

        /// <summary>
        /// Turns event raising off and back on, but leaves it off when the watched directory no
        /// longer exists. This handler ignores EnableEvents.
        /// </summary>
        private void ehError(object sender, System.IO.ErrorEventArgs e) {
            if (Watcher == null)
                return;
            try {
                Watcher.EnableRaisingEvents = false;
                if (Directory.Exists(Watcher.Path))
                    Watcher.EnableRaisingEvents = true;
            } catch (Exception ex) {
                Log.SendException("DiskFileWatcher ehError", ex);
            }
        }

        /// <summary>
        /// Once the watcher is disposed, the null field turns Start, Stop and ehError into no-ops.
        /// </summary>
        private void ehDisposed(object sender, EventArgs e) {
            _Watcher = null;
        }

		/// <summary>
		/// The project is told only while it is open, but the source model service is told
		/// regardless. Exceptions from either are swallowed so they never escape from the watcher's
		/// event handler.
		/// </summary>
		private void OnFileChanged(string path) {
			try {
				if (!Project.IsClosed)
					Project.NotifyFileChanged(path);
                if (ParserServices.HasSourceModelService)
                    ParserServices.SourceModelService.OnFileChanged(path);
			} catch (Exception) { }
		}

        private void OnDirectoryRenamed(string oldFullPath, string newFullPath) {
			try {
				if (!Project.IsClosed)
					Project.RenameDirectory(oldFullPath, newFullPath);
			} catch (Exception) { }
		}

        /// <summary>
        /// _Started prevents subscribing the handlers twice. When a synchronization service exists,
        /// events are raised through its object.
        /// </summary>
        public void Start() {
            if (Watcher == null || _Started)
                return;
            _Started = true;
            if (ParserServices.HasSynchronizationService)
                Watcher.SynchronizingObject = ParserServices.Synchronization;
            Watcher.EnableRaisingEvents = true;
            Watcher.IncludeSubdirectories = true;
            Watcher.NotifyFilter = NotifyFilters.FileName | NotifyFilters.DirectoryName | NotifyFilters.LastWrite;
            Watcher.Changed += new FileSystemEventHandler(ehChanged);
            Watcher.Created += new FileSystemEventHandler(ehCreated);
            Watcher.Deleted += new FileSystemEventHandler(ehDeleted);
            Watcher.Renamed += new RenamedEventHandler(ehRenamed);
            Watcher.Error += new ErrorEventHandler(ehError);
            Watcher.Disposed += new EventHandler(ehDisposed);
        }

        /// <summary>
        /// Unsubscribing with new delegate instances works because delegates compare by target and
        /// method. The watcher is kept, so Start can be called again.
        /// </summary>
        public void Stop() {
            if (Watcher == null || !_Started)
                return;
            _Started = false;
            Watcher.SynchronizingObject = null;
			Watcher.EnableRaisingEvents = false;
			Watcher.Changed -= new FileSystemEventHandler(ehChanged);
			Watcher.Created -= new FileSystemEventHandler(ehCreated);
			Watcher.Deleted -= new FileSystemEventHandler(ehDeleted);
			Watcher.Renamed -= new RenamedEventHandler(ehRenamed);
            Watcher.Error -= new ErrorEventHandler(ehError);
            Watcher.Disposed -= new EventHandler(ehDisposed);
        }
    }
}
