/*
 * Keeps TestInfo objects in a CollectionBase list with typed add, insert, remove and index access,
 * and finds tests either by the object itself or by test name.
 */
using System.ComponentModel;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class TestInfoCollection : CollectionBase
    {
        public int Add(TestInfo aTestInfo)
        {
            return List.Add(aTestInfo);
        }

        public int IndexOf(TestInfo aTestInfo)
        {
            // Compares by reference, since TestInfo defines no equality operator; returns -1 when
            // the object is absent.
            for (int i = 0; i < List.Count; i++)
            {
                if (this[i] == aTestInfo)
                    return i;
            }
            return -1;
        }

        public void Insert(int index, TestInfo aTestInfo)
        {
            List.Insert(index, aTestInfo);
        }

        public void Remove(TestInfo aTestInfo)
        {
            List.Remove(aTestInfo);
        }

        public TestInfo Find(string testName)
        {
            // A linear scan that returns the first test whose Name matches exactly and
            // case-sensitively, or null. Each Name read reflects over the method, and a later test
            // with the same name can never be returned.
            foreach (TestInfo info in this)
            {
                if (info.Name == testName)
                    return info;
            }

            return null;
        }

        public TestInfo Find(TestInfo info)
        {
            foreach (TestInfo testInfo in this)
            {
                if (testInfo == info)
                    return testInfo;
            }

            return null;
        }

        public bool Contains(TestInfo aTestInfo)
        {
            return Find(aTestInfo) != null;
        }

        public bool Contains(string name)
        {
            return Find(name) != null;
        }


        public TestInfo this[int index]
        {
            get
            {
                return (TestInfo)List[index];
            }
            set
            {
                List[index] = value;
            }
        }
    }
}
