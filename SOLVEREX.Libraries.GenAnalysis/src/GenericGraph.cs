/*
 * A directed graph of nodes keyed by caller-supplied objects, where each node holds live lists of
 * its predecessors and successors that are linked both ways when it is built. Start and end nodes
 * are found by filtering for empty predecessor or successor lists. Recurse clears every Visited
 * and Critical flag, then walks from each start node in dependency order, and its action may mark
 * nodes Critical. CriticalPathNodes uses those marks to pick one chain from an end node back to a
 * start, so the marks must be set before it runs.
 */
using System.Collections.Generic;
using System.Linq;
#pragma warning disable

namespace SOLVEREX.Libraries.GenAnalysis {

    public class GenericGraph<TGraph>{
        /// <summary>
        /// Holds every node by its key. Dictionary.Add throws on a duplicate key.
        /// </summary>
        private Dictionary<object, Node<TGraph>> m_dicAllNodes;

        public class Node<TNode>{
            private object m_oKey;
            private TNode m_oValue;

            private List<Node<TNode>> m_lstPrevious;
            private List<Node<TNode>> m_lstNext;

            /// <summary>
            /// Links the node to each non-null parent in both directions, so the parent's Next list
            /// gains this node. A null array or null entries add no links.
            /// </summary>
            public Node(object oKey, TNode oValue, params Node<TNode>[] aParents){
                m_lstPrevious = new List<Node<TNode>>();
                m_lstNext = new List<Node<TNode>>();
                m_oValue = oValue;
                m_oKey = oKey;
                if (aParents != null){
                    foreach (Node<TNode> oParent in aParents){
                        if (oParent != null){
                            m_lstPrevious.Add(oParent);
                            oParent.Next.Add(this);
                        }
                    }
                }
            }
            public TNode Value{
                get { return (m_oValue); }
            }

            public List<Node<TNode>> Previous{
                get { return (m_lstPrevious); }
            }

            public bool HasPrevious{
                get { return (m_lstPrevious.Count > 0); }
            }

            public List<Node<TNode>> Next{
                get { return (m_lstNext); }
            }

            public bool HasNext{
                get { return (m_lstNext.Count > 0); }
            }

            public bool Critical { get; set; }
            internal bool Visited { get; set; }
        }

        public GenericGraph(){
            m_dicAllNodes = new Dictionary<object, Node<TGraph>>();
        }

        public void Clear(){
            m_dicAllNodes.Clear();
        }

        public IEnumerable<Node<TGraph>> CriticalPathNodes(){
            List<Node<TGraph>> lstCritical = new List<Node<TGraph>>();
            var lstEnd = EndNodes();
            Node<TGraph> oEnd;
            // When there are several end nodes, the path starts at the first one marked Critical.
            // If none is marked, oEnd stays null and the result is empty.
            if (lstEnd.Count() == 1) { oEnd = lstEnd.First(); }
            else {
                var lstCandidateEnd = lstEnd.Where(n => n.Critical);
                oEnd = lstCandidateEnd.FirstOrDefault();
            }
            while (oEnd != null){
                oEnd.Critical = true;
                lstCritical.Add(oEnd);
                switch (oEnd.Previous.Count)
                {
                    case 0:
                        oEnd = null;
                        break;
                    case 1:
                        oEnd = oEnd.Previous.FirstOrDefault();
                        break;
                    // For example, if C has predecessors A and B and only B is Critical, the walk
                    // continues at B. B has no predecessors, so the list is C, B, which is
                    // reversed to B, C.
                    default:
                        var lstCandidate = oEnd.Previous.Where(n => n.Critical);
                        oEnd = lstCandidate.Count() switch
                        {
                            0 => throw (new System.ApplicationException("A Node had multiple Previous nodes but none were marked as Critial")),
                            1 => lstCandidate.First(),
                            _ => throw (new System.ApplicationException("A Node had multiple Previous nodes and more than 1 was marked as Critical")),
                        };
                        break;
                }
            }
            lstCritical.Reverse();
            return lstCritical;
        }

        public IEnumerable<TGraph> CriticalPathValues(){
            return CriticalPathNodes().Select(n => (n.Value));
        }

        public IEnumerable<Node<TGraph>> Nodes() {
            return (m_dicAllNodes.Values);
        }

        public IEnumerable<TGraph> Values(){
            return (m_dicAllNodes.Values.Select(n => (n.Value)));
        }

        public IEnumerable<Node<TGraph>> StartNodes(){
            var oRetVal = m_dicAllNodes.Values.Where(n => (!n.HasPrevious));
            return (oRetVal);
        }
        public IEnumerable<TGraph> StartValues(){
            var oRetVal = StartNodes().Select(n => (n.Value));
            return (oRetVal);
        }

        public IEnumerable<Node<TGraph>> EndNodes(){
            var oRetVal = m_dicAllNodes.Values.Where(n => (!n.HasNext));
            return (oRetVal);
        }
        public IEnumerable<TGraph> EndValues(){
            var oRetVal = EndNodes().Select(n => (n.Value));
            return (oRetVal);
        }

        public int Recurse(System.Action<Node<TGraph>> fAction){
            int iRetVal = 0;
            // The reset runs first so that flags from an earlier run cannot block nodes or carry
            // old Critical marks into the new path.
            foreach (var oNode in m_dicAllNodes.Values) {
                oNode.Visited = false;
                oNode.Critical = false;
            }

            foreach (var oStartNode in StartNodes()) {
                Recurse(oStartNode, fAction, ref iRetVal);
            }
            return (iRetVal);
        }

        /// <summary>
        /// A node runs only if it has no predecessors or all of them are Visited, so a join waits
        /// for the branch of its last parent. This overload resets no flags. The count rises on
        /// every pass through the body, even when fAction is null.
        /// </summary>
        public void Recurse(Node<TGraph> oNode, System.Action<Node<TGraph>> fAction, ref int iNodesVisited){
            if ((!oNode.Visited) && ((!oNode.HasPrevious) || (oNode.Previous.TrueForAll(n => n.Visited)))){
                fAction?.Invoke(oNode);
                iNodesVisited++;
                oNode.Visited = true;
                foreach (var oChild in oNode.Next) {
                    Recurse(oChild, fAction, ref iNodesVisited);
                }
            }
        }

        public int TotalNodes {
            get { return (m_dicAllNodes.Count()); }
        }

        public Node<TGraph> Add(object oKey, TGraph oValue){
            // The new node is chained after whichever entry LastOrDefault yields. On an empty
            // graph that is a default pair whose Value is null, which the constructor skips, so
            // the first node becomes a start node.
            var oLast = m_dicAllNodes.LastOrDefault();
            Node<TGraph> oNew = new Node<TGraph>(oKey, oValue, oLast.Value);
            m_dicAllNodes.Add(oKey, oNew);
            return (oNew);
        }
        public Node<TGraph> Add(object oKey, TGraph oValue, IEnumerable<Node<TGraph>> lstDeps){
            Node<TGraph> oNew;
            // A null dependency list gives a node with no parents, which makes it a new start
            // node.
            if (lstDeps != null) {
                oNew = new Node<TGraph>(oKey, oValue, lstDeps.ToArray());
            }
            else {
                oNew = new Node<TGraph>(oKey, oValue, System.Array.Empty<Node<TGraph>>());
            }
            m_dicAllNodes.Add(oKey, oNew);
            return (oNew);
        }
    }
}
