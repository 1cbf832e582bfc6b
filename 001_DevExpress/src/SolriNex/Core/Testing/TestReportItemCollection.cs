using System;
using System.Collections;
using System.Runtime.Serialization;
using System.IO;

namespace DevExpress.SolriNex.Core.Testing
{
	[Serializable()]
	public class TestReportItemCollection: CollectionBase 
	{
        public TestReportItemCollection()
        {
        }
        /// <summary>
        /// Shares the item references of the source collection.
        /// </summary>
        public TestReportItemCollection(TestReportItemCollection items)
        {
            AddRange(items);
        }

        public int Add(TestReportItem item)
        {
            return this.List.Add(item);
        }
        /// <summary>
        /// Adds the specified items to this collection.
        /// </summary>
        /// <param name="items">Items to add.</param>
        public void AddRange(TestReportItemCollection items)
        {
            foreach (TestReportItem item in items)
            {
                this.List.Add(item);
            }
        }

        /// <summary>
        /// Gets index of item in collection.
        /// </summary>
        /// <param name="item"></param>
        /// <returns>Index of item in collection.</returns>
        public int IndexOf(TestReportItem item)
        {
            for (int i = 0; i < this.List.Count; i++)
            {
                // Compares by reference, not by name.
                if (this[i] == item) return i;
            }
            return -1;
        }

        public void Insert(int index, TestReportItem item)
        {
            this.List.Insert(index, item);
        }
        public void Remove(TestReportItem item)
        {
            this.List.Remove(item);
        }

        /// <summary>
        /// Finds the specified item in collection.
        /// </summary>
        /// <param name="item">Item</param>
        public TestReportItem Find(TestReportItem item)
        {
            foreach (TestReportItem i in this)
            {
                if (i == item)
                {
                    return i;
                }
            }
            return null;
        }

        public TestReportItem FindByName(string name)
        {
            foreach (TestReportItem i in this)
            {
                if (i.Name == name)
                {
                    return i;
                }
            }
            return null;
        }

        /// <summary>
        /// Determines whether the collection contains the specified item.
        /// </summary>
        /// <param name="item">The item to check.</param>
        /// <returns>true if the collection contains the specified item; otherwise, false.</returns>
        public bool Contains(TestReportItem item)
        {
            return (Find(item) != null);
        }

        /// <summary>
        /// Converts to string with nodes.
        /// </summary>
        public string ToStringWithNodes(string separator)
        {
            string result = "";
            foreach (TestReportItem item in this)
            {
                result += item.ToStringWithNodes(separator);
            }
            return result;
        }
        /// <summary>
        /// Sorts by name.
        /// </summary>
        public void SortByName()
        {
            // Bubble sort that repeats passes until a pass makes no swap. string.Compare is
            // culture-sensitive, and a result of exactly 1 is taken as "greater".
            bool isDone = false;
            while (!isDone)
            {
                isDone = true;
                for (int i = 1; i < Count; i++)
                {
                    if (string.Compare(this[i - 1].Name, this[i].Name) == 1)
                    {
                        isDone = false;
                        // The items keep their references, so Find and Contains, which compare
                        // by reference, still match them after sorting.
                        TestReportItem parent = this[i - 1];
                        this[i - 1] = this[i];
                        this[i] = parent;
                    }
                }
            }
        }

        /// <summary>
        /// Sorts by failed.
        /// </summary>
        public void SortByFailed()
        {
            // Children are sorted first, recursively through every level.
            foreach (TestReportItem item in this)
            {
                item.Items.SortByFailed();
            }
            bool isDone = false;
            while (!isDone)
            {
                isDone = true;
                for (int i = 1; i < Count; i++)
                {
                    // Moves Failed items ahead of the rest. The swap happens only across a
                    // non-failed and failed boundary, so items within each group keep their
                    // relative order.
                    if (this[i - 1].Status != TestState.Failed)
                    {
                        if (this[i].Status == TestState.Failed)
                        {
                            isDone = false;
                            TestReportItem parent = this[i - 1];
                            this[i - 1] = this[i];
                            this[i] = parent;
                        }
                    }
                }
            }
        }

        private static DataContractSerializer CreateSerializer()
        {
            return new DataContractSerializer(typeof(TestReportItemCollection), new Type[] { typeof(TestReportItem) });
        }

        /// <summary>
        /// Saves the log to the specified file.
        /// </summary>
        /// <param name="file">An absolute path to file.</param>
        public void SaveToFile(string file)
        {
            if (string.IsNullOrEmpty(file))
                return;
            // Any error during writing is swallowed, and a failed save leaves no sign apart from a
            // partial or empty file.
            try
            {
                using (FileStream fs = new FileStream(file, FileMode.Create, FileAccess.Write))
                {
                    DataContractSerializer serializer = CreateSerializer();
                    serializer.WriteObject(fs, this);
                }
            }
            catch { }
        }
        /// <summary>
        /// Loads the log from the specified file.
        /// </summary>
        /// <param name="file">An absolute path to file.</param>
        public static TestReportItemCollection LoadFromFile(string file)
        {
            TestReportItemCollection result = new TestReportItemCollection();
            if (string.IsNullOrEmpty(file))
                return result;
            if (!File.Exists(file))
                return result;
            // If the file is unreadable or invalid, an empty collection is returned instead of an
            // exception being thrown.
            try
            {
                using (FileStream fs = new FileStream(file, FileMode.Open, FileAccess.Read))
                {
                    DataContractSerializer serializer = CreateSerializer();
                    result = (TestReportItemCollection)serializer.ReadObject(fs);
                }
            }
            catch { }
            return result;            
        }
        public TestReportItem this[int index]
        {
            get { return ((TestReportItem)List[index]); }
            set { List[index] = value; }
        }
        /// <summary>
        /// Returns the first item with that exact name, or null if none has it. This is the same
        /// lookup as FindByName.
        /// </summary>
        public TestReportItem this[string name]
        {
            get
            {
                foreach (TestReportItem i in this)
                {
                    if (i.Name == name)
                    {
                        return i;
                    }
                }
                return null;
            }
        }
	}
}
