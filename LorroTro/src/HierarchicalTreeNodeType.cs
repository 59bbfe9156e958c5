/*
 * Plain data holder with an integer ID, a name, three further name strings, image bytes and a
 * Type.
 */
using System;

namespace LorroTro
{
    public class HierarchicalTreeNodeType
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string NameF { get; set; }
        public string NameD { get; set; }
        public string NameE { get; set; }
        public Byte[] Image { get; set; }
        public Type EntityType { get; set; }
    }
}
