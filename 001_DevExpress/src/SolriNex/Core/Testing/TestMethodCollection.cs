/*
 * Keeps the test methods of a run in a list guarded by locking on the collection itself. From them
 * it derives per-status counts of methods or of their result steps, rolled-up fixture and
 * namespace statuses, and filtered sub-collections. Status masks are tested with bitwise AND, so
 * one mask can count several statuses at once. When tests are reloaded,
 * ReplaceMethodsInFileOrFixture and ReplaceMethod swap old TestMethod objects for new ones, carry
 * earlier results over and mark them as changed. Enumeration hands out the list's own enumerator,
 * so the lock covers only obtaining it, not the loop.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Testing
{
    [Serializable]
    public class TestMethodCollection : IEnumerable<TestMethod>
    {
        /// <summary>
        /// Backing store; every mutation and indexed read takes lock(this).
        /// </summary>
        private List<TestMethod> _List;
        #region Ctors

        public TestMethodCollection()
        {
            _List = new List<TestMethod>();
        }

        #endregion

        #region Privates
        /// <summary>
        /// Rolls up the statuses of tests whose namespace (isNamespace true) or fixture equals
        /// fullName. Any Failure or FailedWithChanges decides the result; otherwise Pending beats
        /// Ignored, which beats PassedWithChanges, and the rest is Passed. For example, statuses
        /// Passed, Ignored and Pending give Pending, and no matching test at all gives Passed.
        /// </summary>
        private TestStatus GetStatus(string fullName, bool isNamespace)
        {
            bool isIgnored = false;
            bool isPassedWhChanges = false;
            bool isPending = false;


            foreach (TestMethod test in this)
            {
                if (isNamespace)
                {
                    if (test.NamespaceFullName != fullName)
                        continue;
                }
                else
                {
                    if (test.FixtureFullName != fullName)
                        continue;

                }

                #region The order matters!

                // A failure is returned immediately, so the remaining tests are not examined and
                // the result is the status of the first failing test met.
                if (test.Status == TestStatus.Failure || test.Status == TestStatus.FailedWithChanges)
                    return test.Status;

                if (!isIgnored && test.Status == TestStatus.Ignored)
                    isIgnored = true;

                if (!isPassedWhChanges && test.Status == TestStatus.PassedWithChanges)
                    isPassedWhChanges = true;

                if (!isPending && test.Status == TestStatus.Pending)
                    isPending = true;

                #endregion
            }

            if (isPending)
                return TestStatus.Pending;

            if (isIgnored)
                return TestStatus.Ignored;

            if (isPassedWhChanges)
                return TestStatus.PassedWithChanges;

            return TestStatus.Passed;
        }

        private int GetCount(TestStatus key)
        {
            return GetCount(key, false);
        }

        /// <summary>
        /// With processTestSteps false, a method counts once if its status shares any bit with key.
        /// With true, each method adds its own step count for key, so one method with three failing
        /// steps adds three.
        /// </summary>
        private int GetCount(TestStatus key, bool processTestSteps)
        {
            int count = 0;
            
            if(processTestSteps)
            {
                foreach (TestMethod test in this)
                    count += test.GetStepsCount(key);
            }
            else
            {
                foreach (TestMethod test in this)
                {
                    if (((TestStatus)test.Status & key) != 0)
                        count++;
                }
            }

            return count;
        }

        #endregion

        #region Public Methods

        public int[] GetCounts(TestStatus[] keys)
        {
            return GetCounts(keys, false);
        }

        /// <summary>
        /// Fills counts[i] for each mask keys[i] in one pass over the tests. A test is counted
        /// under every mask it matches, so the results can overlap. Null or empty keys give null
        /// rather than an empty array.
        /// </summary>
        public int[] GetCounts(TestStatus[] keys, bool processTestSteps)
        {
            if (keys == null || keys.Length == 0)
                return null;


            int[] counts = new int[keys.Length];

            #region Set 0

            // A new int array already holds zeros; this loop only restates that starting state
            // before counts are added.
            for (int i = 0; i < counts.Length; i++)
                counts[i] = 0;

            #endregion


            #region Calc

            // In step mode each TestMethod adds into the shared counts array itself, so keys and
            // counts must stay index-aligned.
            if (processTestSteps)
            {
                foreach (TestMethod test in this)
                    test.GetStepsCounts(keys, counts);
            }
            else
            {
                foreach (TestMethod test in this)
                {
                    for (int i = 0; i < keys.Length; i++)
                    {
                        if (((TestStatus)test.Status & keys[i]) != 0)
                            counts[i]++;
                    }
                }
            }

            #endregion

            return counts;
        }

        /// <summary>
        /// Computes all four totals with one GetCounts call using four masks: every status for
        /// total, both failure statuses for failed, both pass statuses for passed, and Ignored
        /// alone. Pending tests are in total but in none of the other three, so failed + passed +
        /// ignored can be less than total.
        /// </summary>
        public void GetCounts(out int total, out int failed, out int passed, out int ignored, bool processTestSteps)
        {                                       
            total = failed = passed = ignored =0;

            TestStatus[] statuses =
                new TestStatus[] {
                    TestStatus.Pending | TestStatus.Passed | TestStatus.PassedWithChanges | TestStatus.Ignored | 
                        TestStatus.FailedWithChanges | TestStatus.Failure,
                    TestStatus.FailedWithChanges | TestStatus.Failure,
                    TestStatus.Passed | TestStatus.PassedWithChanges,
                    TestStatus.Ignored
                };

            int[] counts = counts = GetCounts(statuses, processTestSteps);
            // If GetCounts gives no usable array, the out values stay 0.
            if (counts == null || counts.Length != 4)
                return;
            
            total = counts[0];
            failed = counts[1];
            passed = counts[2];
            ignored = counts[3];
        }

        /// <summary>
        /// Matches the fixture's full name exactly; a null or empty name yields an empty
        /// collection, never null.
        /// </summary>
        public TestMethodCollection GetTestsByFixture(string fixtureName)
        {
            TestMethodCollection methods = new TestMethodCollection();
            if (string.IsNullOrEmpty(fixtureName))
                return methods;


            foreach (TestMethod test in this)
            {
                if (test.FixtureFullName != fixtureName)
                    continue;

                methods.Add(test);
            }
            
            return methods;
        }

        public TestMethodCollection GetTestsByNamespace(string namespaceName)
        {
            return GetTestsByNamespace(namespaceName, false);
        }

        /// <summary>
        /// Without includeNested, only tests whose namespace equals namespaceName are taken. With
        /// it, the trailing dot in namespaceBeginning makes "A.B" include "A.B" and "A.B.C" but not
        /// "A.BC".
        /// </summary>
        public TestMethodCollection GetTestsByNamespace(string namespaceName, bool includeNested)
        {
            TestMethodCollection methods = new TestMethodCollection();
            if (string.IsNullOrEmpty(namespaceName))
                return methods;

            string namespaceBeginning = namespaceName + ".";

            foreach (TestMethod test in this)
            {
                if (!includeNested)
                {
                    if (test.NamespaceFullName != namespaceName)
                        continue;
                    else
                        methods.Add(test);
                }
                else
                {
                    // A namespace shorter than the requested one can match neither test below, so
                    // it is skipped early.
                    if (test.NamespaceFullName.Length < namespaceName.Length)
                        continue;

                    if (test.NamespaceFullName == namespaceName || test.NamespaceFullName.StartsWith(namespaceBeginning))
                        methods.Add(test);
                }
            }

            return methods;
        }

        /// <summary>
        /// An empty fixture name reports Pending without scanning.
        /// </summary>
        public TestStatus GetFixtureStatus(string fixtureName)
        {
            if (string.IsNullOrEmpty(fixtureName))
                return TestStatus.Pending;

            return GetStatus(fixtureName, false);
        }

        public TestStatus GetNamespaceStatus(string namespaceName)
        {
            if (string.IsNullOrEmpty(namespaceName))
                return TestStatus.Pending;

            return GetStatus(namespaceName, true);
        }

        public void Add(TestMethod item)
        {
            lock (this)
            {
                _List.Add(item);
            }
        }

        /// <summary>
        /// Holding the lock around the whole loop keeps the range together against other writers;
        /// the nested lock taken by Add is allowed because Monitor locks are reentrant for the same
        /// thread.
        /// </summary>
        public void AddRange(IEnumerable<TestMethod> methods)
        {
            if (methods == null)
                return;

            lock (this)
            {
                foreach (TestMethod method in methods)
                {
                    Add(method);
                }
            }
        }

        public void Remove(TestMethod item)
        {
            lock (this)
            {
                _List.Remove(item);
            }
        }

        /// <summary>
        /// Sorts in place by provider, then project, then full name.
        /// </summary>
        public void Sort()
        {
            lock (this)
            {
                _List.Sort(new TestMethodSorter());
            }
        }
        
        private class TestMethodSorter : IComparer<TestMethod>
        {
            #region IComparer<TestMethod> Members

            /// <summary>
            /// Nulls go after all non-null methods. Non-null methods compare by ProviderName, then
            /// ProjectName, then FullName, each with string.CompareTo, which uses the current
            /// culture.
            /// </summary>
            public int Compare(TestMethod x, TestMethod y)
            {
                if(x == null)
                {
                    if (y == null)
                        return 0;

                    return 1;
                }

                if (y == null)
                    return -1;


                int compResult = x.ProviderName.CompareTo(y.ProviderName);
                if (compResult != 0)
                    return compResult;


                compResult = x.ProjectName.CompareTo(y.ProjectName);
                if (compResult != 0)
                    return compResult;


                return x.FullName.CompareTo(y.FullName);
            }

            #endregion
        }

        /// <summary>
        /// Removes every method whose File (isFile true) or FixtureFullName equals fullName, adds
        /// all of newMethods, and returns the removed ones. A removed method's results move to a
        /// new method with the same FullName unless the new method's status is Ignored or Failure.
        /// Those carried results are then marked as changed, so a former Passed shows as
        /// PassedWithChanges.
        /// </summary>
        public TestMethodCollection ReplaceMethodsInFileOrFixture(string fullName, bool isFile, TestMethodCollection newMethods)
        {
            TestMethodCollection removedMethods = new TestMethodCollection();
            if (newMethods == null || string.IsNullOrEmpty(fullName))
                return removedMethods;

            lock (this)
            {
                try
                {
                    Dictionary<string, TestResult[]> results = new Dictionary<string, TestResult[]>();

                    // Walks backwards because Remove shifts later items down; a forward index
                    // would skip the element after each removal.
                    for (int i = Count - 1; i >= 0; i--)
                    {
                        TestMethod method = this[i];
                        if (method == null)
                            continue;

                        string methodFullName = method.FullName;
                        if (string.IsNullOrEmpty(methodFullName))
                            continue;

                        string testName = isFile ? method.File : method.FixtureFullName;

                        if (testName != fullName)
                            continue;


                        // Keyed by FullName, so a later method with the same name overwrites an
                        // earlier entry; results are saved before Remove so they outlive the old
                        // method.
                        results[methodFullName] = method.TestResults;


                        removedMethods.Add(method);
                        Remove(method);
                    }

                    foreach (TestMethod newMethod in newMethods)
                    {
                       if(newMethod == null)
                            continue;

                       string newMethodFullname = newMethod.FullName;

                       if (string.IsNullOrEmpty(newMethodFullname))
                            continue;

                        // Results carry over only for names that existed before; a brand-new
                        // method keeps its own state.
                        if (results.ContainsKey(newMethodFullname))
                        {
                            if (newMethod.Status != TestStatus.Ignored && newMethod.Status != TestStatus.Failure)
                            {
                                // Reset runs first so the carried results replace, rather than mix
                                // with, the new method's own; SetChanged then marks them as
                                // predating the change.
                                newMethod.Reset();
                                newMethod.SetResults(results[newMethodFullname]);
                                newMethod.SetChanged();
                            }
                        }
                        
                    }

                    // All of newMethods is added, including entries skipped above for a null or
                    // empty name.
                    AddRange(newMethods);
                }
                catch (Exception)
                {
                    
                }
            }

            return removedMethods;
        }

        /// <summary>
        /// Swaps in method for the first existing method with the same FullName and gives it a
        /// single result derived from the old status: Failure becomes FailedWithChanges, Passed
        /// becomes PassedWithChanges, and anything else is copied. With no match the status stays
        /// Pending, so the method is added with a Pending result.
        /// </summary>
        public TestMethodCollection ReplaceMethod(TestMethod method)
        {
            TestMethodCollection removedMethods = new TestMethodCollection();
            if (method == null)
                return removedMethods;

            lock (this)
            {
                TestStatus prevStatus = TestStatus.Pending;

                // Count is re-read on each pass. The break after the first removal means at most
                // one method is replaced, even when names repeat.
                for (int i = 0; i < Count; i++)
                {
                    TestMethod currMethod = this[i];

                    if (currMethod.FullName != method.FullName)
                        continue;

                    prevStatus = currMethod.Status;
                    removedMethods.Add(currMethod);
                    Remove(currMethod);
                    break;
                }

                method.Reset();

                switch (prevStatus)
                {
                    case TestStatus.Failure:
                        method.SetResult(new TestResult(TestStatus.FailedWithChanges));
                        break;
                    case TestStatus.Passed:
                        method.SetResult(new TestResult(TestStatus.PassedWithChanges));
                        break;
                    default:
                        method.SetResult(new TestResult(prevStatus));
                        break;
                }

                Add(method);
            }

            return removedMethods;
        }

        public void Clear()
        {
            lock (this)
            {
                _List.Clear();
            }
        }

        /// <summary>
        /// Resets every method under the lock; the loop uses this collection's enumerator, so the
        /// iteration runs inside that same lock.
        /// </summary>
        public void ResetTests()
        {
            lock (this)
            {
                foreach (TestMethod method in this)
                {
                    method
                        .Reset();
                }
            }
        }

        #endregion

        #region Public Members
        /// <summary>
        /// The lock only guards creating the enumerator. Iteration happens after it is released,
        /// and a List enumerator throws if the list is changed during the loop.
        /// </summary>
        public IEnumerator<TestMethod> GetEnumerator()
        {
            IEnumerator<TestMethod> it;
            
            lock (this)
            {
                it = _List.GetEnumerator();
            }
           
            return it;
        }

        #endregion

        #region IEnumerator Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            System.Collections.IEnumerator it;
            
            lock (this)
            {
                it = _List.GetEnumerator();
            }
            
            return it;
        }

        #endregion

        public bool Contains(TestMethod test)
        {
            bool result;
            lock (this)
            {
                result = _List.Contains(test);
            }
            return result;
        }

        public bool Contains(NativeTestMethod test, string project)
        {
            return FindByNativeTest(test, project) != null;
        }

        public IEnumerable<string> GetFullNames()
        {
            List<string> res = new List<string>();
            foreach (TestMethod test in this)
                res.Add(test.FullName);

            return res;
        }

        public IEnumerable<NativeTestMethod> ToNativeTests()
        {
            List<NativeTestMethod> res = new List<NativeTestMethod>();
            foreach (TestMethod test in this)
                res.Add(test.ToNativeTestMethod());

            return res;
        }
        
        /// <summary>
        /// The getter returns null for an out-of-range index instead of throwing; the setter has no
        /// such check and leaves range errors to List.
        /// </summary>
        public TestMethod this[int index]
        {
            get
            {
                TestMethod result;

                lock (this)
                {
                    if (index < 0 || index > _List.Count - 1)
                        return null;

                    result = _List[index];
                }
                
                return result;
            }
            set
            {
                lock (this)
                {
                    _List[index] = value;
                }
            }
        }

        /// <summary>
        /// Returns distinct project names in first-seen order; List.Contains makes this quadratic
        /// in the number of tests.
        /// </summary>
        public string[] Projects
        {
            get
            {
                List<string> list = new List<string>();
                foreach (TestMethod test in this)
                {
                    if (!list.Contains(test.ProjectName))
                        list.Add(test.ProjectName);
                }

                return list.ToArray();
            }
        }

        /// <summary>
        /// A linear search that returns the first method whose FullName matches under
        /// string.Compare's default case-sensitive comparison, or null.
        /// </summary>
        public TestMethod this[string methodFullName]
        {
            get
            {
                lock (this)
                {
                    foreach (TestMethod test in this)
                    {
                        if (string.Compare(test.FullName, methodFullName) == 0)
                            return test;
                    }
                }
                return null;
            }
        }

        public int Count
        {
            get
            {
                int count;
            
                lock (this)
                {
                    count = _List.Count;
                }
            
                return count;
            }
        }

        #region Counts         

        /// <summary>
        /// Method-level counts: each method counts once for each mask its status matches.
        /// </summary>
        public int FailedCount
        {
            get
            {
                return GetCount(TestStatus.Failure | TestStatus.FailedWithChanges);
            }
        }
        public int PassedCount
        {
            get
            {
                return GetCount(TestStatus.Passed | TestStatus.PassedWithChanges);
            }
        }
        public int IgnoredCount
        {
            get
            {
                return GetCount(TestStatus.Ignored);
            }
        }
        public int PendingCount
        {
            get
            {
                return GetCount(TestStatus.Pending);
            }
        }

        /// <summary>
        /// Step-level counts: every leaf result of every method is counted, so these can exceed the
        /// number of methods.
        /// </summary>
        public int FailedStepsCount
        {
            get
            {
                return GetCount(TestStatus.Failure | TestStatus.FailedWithChanges, true);
            }
        }
        public int PassedStepsCount
        {
            get
            {
                return GetCount(TestStatus.Passed | TestStatus.PassedWithChanges, true);
            }
        }
        public int IgnoredStepsCount
        {
            get
            {
                return GetCount(TestStatus.Ignored, true);
            }
        }
        public int PendingStepsCount
        {
            get
            {
                return GetCount(TestStatus.Pending, true);
            }
        }
        /// <summary>
        /// The total covers all six statuses, so every leaf step is counted once whatever its
        /// status.
        /// </summary>
        public int TotalStepsCount
        {
            get
            {
                return GetCount(TestStatus.Pending | TestStatus.Passed | TestStatus.PassedWithChanges | TestStatus.Ignored |
                    TestStatus.FailedWithChanges | TestStatus.Failure, true);
            }
        }     
        #endregion
        /// <summary>
        /// Matching is delegated to TestMethod.EqualsTo and the first match wins; a null test or
        /// empty project yields null.
        /// </summary>
        public TestMethod FindByNativeTest(NativeTestMethod test, string project)
        {
            if (test == null || string.IsNullOrEmpty(project))
                return null;

            foreach (TestMethod tm in this)
            {
                if (tm.EqualsTo(test, project))
                    return tm;
            }
            
            return null;
        }
    }
}
