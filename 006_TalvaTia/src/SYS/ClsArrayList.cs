/*
 * Extends ArrayList with ways to append the elements of another list rather than the list itself.
 */
namespace TalvaTia.SYS
{
    using System.Collections;

    public class ClsArrayList : System.Collections.ArrayList
    {
        public ClsArrayList()
        {
        }
        /// <summary>
        /// Flattens recursively: an element that is itself a ClsArrayList has its own elements
        /// appended, at any depth.
        /// </summary>
        public void AddList(ClsArrayList dList)
        {
            foreach (object obj in dList)
            {
                if (obj is ClsArrayList)
                {
                    ClsArrayList w2List = (ClsArrayList)obj;
                    AddList(w2List);
                }
                else

                {
                    this.Add(obj);
                }
            }
        }
        public void AddList(ArrayList dList)
        {
            foreach (object obj in dList)
            {
                this.Add(obj);
            }
        }

        /// <summary>
        /// The compiler picks this over ArrayList.Add(object) when the argument's static type is
        /// ClsArrayList, so elements are appended one level deep and nested lists stay single
        /// items.
        /// </summary>
        public void Add(ClsArrayList dList)
        {
            foreach (object obj in dList)
            {
                this.Add(obj);
            }
        }
        public void Add(ArrayList dList)
        {
            foreach (object obj in dList)
            {
                this.Add(obj);
            }
        }
    }
}
