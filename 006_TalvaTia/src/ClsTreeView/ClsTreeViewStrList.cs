/*
 * Builds a WinForms tree from a figure list and turns a tree back into strings that can be
 * filtered by name. GetTreeNode walks the list and recurses into nested lists. GetType turns each
 * element's runtime type into an index, which serves as both the image index and the name prefix,
 * and each node is checked from the figure's SwCrtOn. GetTreeViewNodeList flattens a tree into
 * "FullPath,flag" strings. The remaining methods filter those strings by the last name in the
 * path, by sketch prefix, or by checked state.
 */
using System;

using System.Collections.Generic;
using System.Collections;

using System.Windows.Forms; //treeview

using TalvaTia.SET;

//  Tree List  C# 



namespace TalvaTia.ClsTreeView
{
    //------------------------------------------
    ///<summary>
    ///ClsTreeViewStrList
    ///</summary>
    //------------------------------------------
    public class ClsTreeViewStrList
    {
        //--------------------------------------------------
        // Common Function 
        //--------------------------------------------------

        //TreeView Lib
        ArrayList DataList = new ArrayList();

        #region GetTreeNode
        //--------------------------------------------------
        //GetTreeNode
        //--------------------------------------------------
        public int GetType(object obj)
        {
            int sw = -1;
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                sw = 1;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                sw = 2;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                sw = 3;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                sw = 4;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                sw = 0;
            }

            return (sw);

        }

        public string GetNodeName(int IndexNo, int no)
        {
            // An index outside 0 to 4, such as -1, matches no case and gives an empty name.
            // IndexNo 2 with no 7 gives "Arc007". The "000" format only pads to at least three
            // digits, so 1234 stays "1234".
            string strName = "";
            switch (IndexNo)
            {
                case 0:     //Sketch
                    strName = "Sketch" + no.ToString("000");
                    break;
                case 1:     //Line
                    strName = "Line" + no.ToString("000");
                    break;
                case 2:     //Arc
                    strName = "Arc" + no.ToString("000");
                    break;
                case 3:     //TriAngle
                    strName = "TriAngle" + no.ToString("000");
                    break;
                case 4:     //Cube
                    strName = "Cube" + no.ToString("000");
                    break;
            }
            return (strName);
        }

        public TreeNode GetTreeNode(TreeNode tn, FigList.ClsFigList vecObj)
        {
            // no counts every element whatever its type, so names follow position in the list and
            // restart at zero in each nested list. A list holding a line and then an arc gives
            // Line000 and Arc001.
            int no = 0;
            foreach (object v in vecObj)
            {
                int IndexNo = GetType(v);
                string strName = GetNodeName(IndexNo, no);
                no++;
                TreeNode tn2 = new TreeNode(strName);
                tn2.ImageIndex = IndexNo;
                tn2.SelectedImageIndex = IndexNo;
                // Each node starts checked and is unchecked when its figure's SwCrtOn is false.
                // Each type is cast separately because the flag is read from the concrete class.
                tn2.Checked = true;

                if (IndexNo == 0)
                {
                    FigList.ClsFigList vecObj2 = (FigList.ClsFigList)v;
                    // The recursion adds the sketch's children to tn2 and returns that same node,
                    // and only then is the sketch's own flag applied.
                    tn2 = GetTreeNode(tn2, vecObj2);
                    tn2.Checked = true;
                    if (!vecObj2.SwCrtOn) tn2.Checked = false;
                }
                else if (IndexNo == 1)
                {
                    Fig.ClsLine vecObj2 = (Fig.ClsLine)v;
                    if (!vecObj2.SwCrtOn) tn2.Checked = false;

                }
                else if (IndexNo == 2)
                {
                    Fig.ClsArc vecObj2 = (Fig.ClsArc)v;
                    if (!vecObj2.SwCrtOn) tn2.Checked = false;

                }
                else if (IndexNo == 3)
                {
                    Fig3D.ClsTriAngle3D vecObj2 = (Fig3D.ClsTriAngle3D)v;
                    if (!vecObj2.SwCrtOn) tn2.Checked = false;

                }
                else if (IndexNo == 4)
                {
                    Fig3D.ClsCube vecObj2 = (Fig3D.ClsCube)v;
                    if (!vecObj2.SwCrtOn) tn2.Checked = false;

                }

                //--------------------------
                tn.Nodes.Add(tn2);
            }

            // The node that was passed in is returned, with one child for each element appended
            // after any children it already had.
            return (tn);
        }
        #endregion


        #region TreeViewNodeList
        //--------------------------------------------------
        //TreeViewNodeList
        //--------------------------------------------------
        public ArrayList GetTreeViewNodeList(TreeNodeCollection Nodes)
        {
            ArrayList aList = new ArrayList();
            foreach (TreeNode n in Nodes)
            {
                // The tree is walked depth first, with each node added before its descendants, so
                // a parent's entry always comes before its children's. FullPath joins the ancestor
                // texts with the TreeView's PathSeparator, which is a backslash by default;
                // NodeLastName and GetSketchList rely on that. An unchecked line inside the first
                // sketch gives "Sketch000\Line001,0".
                int swOn = 0;
                if (n.Checked) swOn = 1;

                // Full Pass
                string nStr = n.FullPath + "," + swOn.ToString();

                int nkaisou = n.Nodes.Count;
                aList.Add(nStr);

                //  Node -> Nodes
                if (nkaisou > 0)
                {
                    ArrayList nList = GetTreeViewNodeList(n.Nodes);
                    foreach (string nodestr in nList)
                    {
                        aList.Add(nodestr);
                    }
                }
            }
            return (aList);
        }

        //--------------------------------------------------
        //Get Str List
        //--------------------------------------------------
        public ArrayList GetStrList(string str, ArrayList strList)
        {
            ArrayList cList = new ArrayList();

            foreach (string strNode in strList)
            {
                // Only the last path segment is tested, so "Line" matches "Sketch000\Line001,1".
                // Whole entries are returned, flag included.
                string strName = NodeName(strNode);
                string strLast = NodeLastName(strName);

                if (strLast.StartsWith(str))
                {
                    cList.Add(strNode);
                }
            }
            return (cList);
        }

        //--------------------------------------------------
        //Get SketchList
        //--------------------------------------------------
        public ArrayList GetSketchList(int no, ArrayList strList)
        {
            string strSketch = "Sketch" + no.ToString("000");
            // The last segment starts with the sketch name only for the sketch's own entry, so
            // bList holds sketch entries. Replace then removes every copy of the sketch name and
            // every backslash: "Sketch000,1" becomes ",1" and "Sketch001\Sketch000,1" becomes
            // "Sketch001,1". Both are two or more characters long, so both are kept; only results
            // of zero or one character are dropped.
            ArrayList bList = GetStrList(strSketch, strList);
            ArrayList cList = new ArrayList();

            foreach (string strNode in bList)
            {
                string str1 = strNode.Replace(strSketch, "");
                string str2 = str1.Replace("\\", "");
                if (str2.Length > 1)
                {
                    cList.Add(str2);
                }
            }
            return (cList);
        }

        public ArrayList GetSketchList(string strSketch, ArrayList strList)
        {
            ArrayList cList = new ArrayList();

            foreach (string strNode in strList)
            {
                // The test is a prefix test on the whole entry, so "Sketch001" matches the
                // sketch's entry and every descendant, such as "Sketch001\Line000,1". It matches
                // only sketches at the top level, since nested paths begin with their parent's
                // name.
                if (strNode.StartsWith(strSketch))
                {
                    cList.Add(strNode);
                }
            }
            return (cList);
        }


        //--------------------------------------------------
        //Chk Same Node
        //--------------------------------------------------
        public int ChkSameNode(string str, ArrayList strList)
        {
            // The result is 1 when any entry starts with str and 0 otherwise, including for an
            // empty list. An empty str matches any entry.
            int sw=0;

            foreach (string strNode in strList)
            {
                if (strNode.StartsWith( str))
                {
                    sw = 1;
                    break;
                }
            }
            return (sw);
        }

        //--------------------------------------------------
        //Get Node On
        //--------------------------------------------------
        public ArrayList GetNodeOnList02(ArrayList strList)
        {
            ArrayList xList = new ArrayList();

            foreach (string strNode in strList)
            {
                // strA[1] is the text after the first comma. An entry without a comma makes this
                // index throw.
                string[] strA = strNode.Split(',');
                if (strA[1].Equals("1"))
                {
                    // Only the path is kept; the flag is dropped.
                    xList.Add(strA[0]);
                }
            }
            return (xList);
        }

        //--------------------------------------------------
        //Get Node Off
        //--------------------------------------------------
        public ArrayList GetNodeOffList(ArrayList strList)
        {
            ArrayList xList = new ArrayList();

            foreach (string strNode in strList)
            {
                string[] strA = strNode.Split(',');
                // The off list holds bare paths, which ChkOff uses as prefixes.
                if (strA[1].Equals("0"))
                {
                    xList.Add(strA[0]);
                }
            }
            return (xList);
        }

        public ArrayList GetNodeOnList(ArrayList strList)
        {
            //Get Node Off
            ArrayList offList = GetNodeOffList(strList);

            //Get Node On
            ArrayList onList = new ArrayList();
            // An unchecked node's path is a prefix of every entry in its subtree, so ChkOff drops
            // the whole subtree even where descendants are checked. An off "Sketch000" removes
            // "Sketch000\Line001,1". The entries that remain keep their ",1" flag.
            foreach (string strNode in strList)
            {
                //skip off nodes
                bool sw = ChkOff(strNode, offList);
                if (sw == false)
                {
                    onList.Add(strNode);
                }
            }
            return (onList);
        }

        public bool ChkOff(string str, ArrayList strList)
        {
            // The result is true at the first off path that str starts with, and false for an
            // empty list.
            bool swOff=false;
            foreach (string off in strList)
            {
                if(str.StartsWith(off))
                {
                    swOff = true;
                    break;
                }
            }
            return (swOff);
        }

        //--------------------------------------------------
        //Get Node Name
        //--------------------------------------------------
        private string NodeName(string str)
        {
            string[] strA = str.Split(',');
            return (strA[0]);
        }

        //--------------------------------------------------
        //Get Node Last Name
        //--------------------------------------------------
        private string NodeLastName(string str)
        {
            string strName = "";

            // Backslashes are turned into commas so a single Split gives every path segment. Split
            // always returns at least one element, so the last element is always taken:
            // "Sketch000\Line001" gives "Line001".
            string str2 = str.Replace("\\", ",");
            string[] strA = str2.Split(',');
            strName = strA[0];

            int kk = strA.Length;
            if (kk > 0)
            {
                kk = kk - 1;
                strName = strA[kk];
            }
            return (strName);
        }
        #endregion

    }
}
