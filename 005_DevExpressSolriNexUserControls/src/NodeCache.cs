/*
 * Caches node objects in two levels: an outer table keyed by parent node, whose values are tables
 * from element to node. A separate table holds lists of leaf nodes keyed by container. A null
 * parent or container is stored under the boxed integer 0, so top-level entries share one bucket.
 * Keys follow Hashtable rules, using each key's Equals and GetHashCode.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.UserControls
{
   public class NodeCache
   {
      #region Private Fields
      Hashtable _Nodes = new Hashtable();
      Hashtable _LeafNodes = new Hashtable();
      #endregion Private Fields

      #region Private Methods
      /// <summary>
      /// Creates and registers an empty table for an unseen parent, so GetNode and RemoveNode can
      /// add empty buckets as a side effect.
      /// </summary>
      private Hashtable GetElementHash(object parentNode)
      {
         Hashtable hash;
         object parentNodeObj;
         if(parentNode != null)
            parentNodeObj = parentNode;
         else
            parentNodeObj = 0;
         if(_Nodes.Contains(parentNodeObj))
            hash = (Hashtable)_Nodes[parentNodeObj];
         else
         {
            hash = new Hashtable();
            _Nodes.Add(parentNodeObj, hash);
         }
         return hash;
      }
      #endregion Private Methods

      #region Public Methods
      public object GetNode(object parentNode, object element)
      {
         Hashtable hash = GetElementHash(parentNode);
         if(hash.Contains(element))
            return hash[element];
         return null;
      }

      /// <summary>
      /// Removing any existing entry first replaces the node for a repeated element, where
      /// Hashtable.Add alone would throw on the duplicate key.
      /// </summary>
      public void AddNode(object parentNode, object element, object newNode)
      {
         Hashtable hash = GetElementHash(parentNode);
         if(hash.Contains(element))
            hash.Remove(element);
         hash.Add(element, newNode);
      }
      public void RemoveNode(object parentNode, object element)
      {
         Hashtable hash = GetElementHash(parentNode);
         if(hash.Contains(element))
            hash.Remove(element);
      }

      public void AddLeafNode(object container, object newNode)
      {
         ArrayList leafList = GetLeafNodes(container);
         if(leafList != null)
            leafList.Add(newNode);
      }

      /// <summary>
      /// Returns a list in every case, creating and registering an empty one for an unseen
      /// container. Callers that add to the returned list change the cached list directly.
      /// </summary>
      public ArrayList GetLeafNodes(object container)
      {
         ArrayList leafNodes;
         object containerObj;
         if(container != null)
            containerObj = container;
         else
            containerObj = 0;
         if(_LeafNodes.Contains(containerObj))
            leafNodes = (ArrayList)_LeafNodes[containerObj];
         else
         {
            leafNodes = new ArrayList();
            _LeafNodes.Add(containerObj, leafNodes);
         }
         return leafNodes;
      }
      public void ClearLeafNodes(object container)
      {
         // A null container is mapped to 0, as in GetLeafNodes.
         object containerObj = container != null ? container : 0;
         if (_LeafNodes.Contains(containerObj))
            _LeafNodes.Remove(containerObj);
      }
      /// <summary>
      /// Removes all nodes and all leaf lists. Leaf lists already handed out by GetLeafNodes keep
      /// their contents but are no longer part of the cache.
      /// </summary>
      public void Clear()
      {
        foreach (object key in _Nodes.Keys)
        {
          Hashtable hashtable = _Nodes[key] as Hashtable;
          if (hashtable != null)
            hashtable.Clear();
        }
        _Nodes.Clear();
        _LeafNodes.Clear();
      }
      #endregion Public Methods
   }
}
