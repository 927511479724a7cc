/*
 * Builds a two-level pick list. ClsType supplies the type names, and TypeKindList.Init pairs each
 * name, by its position, with the kind list that ClsKind.Init returns for that position. Each kind
 * entry is a text record made of a label and five comma-separated numbers.
 */
using System;
using System.Collections;

using TalvaTia.SYS;

namespace TalvaTia.SolidWorks {
    public class DataTypeKind {
        public string StrType = "";
        public ArrayList KindList = new ArrayList();
    }
    public class TypeKindList : ArrayList {
        /// <summary>
        /// Appends without clearing, so calling Init twice lists every type twice. A new ClsKind
        /// per type gives each DataTypeKind its own KindList, because Init returns its own field.
        /// </summary>
        public void Init() {
            ClsType type = new ClsType();
            type.Init();
            int i = 0;
            foreach (String str in type.TypeList) {
                DataTypeKind data = new DataTypeKind();
                data.StrType = str;
                ClsKind kind = new ClsKind();
                data.KindList = kind.Init(i);
                Add(data);
                i++;
            }
        }
    }
    public class ClsType {
        public ArrayList TypeList = new ArrayList();

        public void Init() {
            // The order here sets the index passed to ClsKind.Init, so the first name gets kind
            // list 0.
            string[] strs = new string[] {"H鋼", "TYpeB"};
            int i = 0, j = strs.Length;
            for (; i < j; i++) {
                TypeList.Add(strs[i]);
            }
        }
    }
    public class ClsKind {
        public ArrayList KindList = new ArrayList();
        /// <summary>
        /// Indexes 0 and 1 both return the same five records, and any other index returns the
        /// cleared, empty list.
        /// </summary>
        public ArrayList Init(int no) {
            KindList.Clear();
            if (no == 0) {
                string[] strs = new string[]{"H-200x200x8x12,200,200,8,12,13",
                                             "H-250x250x9x14,250,250,9,14,13",
                                             "H-300x300x10x15,300,300,10,15,13",
                                             "H-350x350x12x19,350,350,12,19,13",
                                             "H-400x400x13x21,400,400,13,21,22"};
            int i = 0, j = strs.Length;
            for (; i < j; i++) {
                KindList.Add(strs[i]);
            }
        }
            else if (no == 1) {
            string[] strs = new string[]{"H-200x200x8x12,200,200,8,12,13",
                                             "H-250x250x9x14,250,250,9,14,13",
                                             "H-300x300x10x15,300,300,10,15,13",
                                             "H-350x350x12x19,350,350,12,19,13",
                                             "H-400x400x13x21,400,400,13,21,22"};
            int i = 0, j = strs.Length;
            for (; i < j; i++) {
                KindList.Add(strs[i]);
            }
        }
            return KindList;
        }
    }
}
