using System.Collections;
using System.Collections.Generic;

namespace brideRia
{
    /// <summary>
    /// Workshop/machine row of the tree list in FormAddAtelierMachine: a root is a workshop name
    /// whose machines come from FormAddAtelierMachine.atelierMachineList; a child is a machine
    /// (name and detail). Children are created the first time they are read.
    /// </summary>
    public class ModelWithChildren
    {
        public string Name { get; set; }

        public string Label { get; set; }

        public string Detail { get; set; }

        public ModelWithChildren Parent { get; set; }

        public ArrayList DataForChildren { get; set; }

        public List<ModelWithChildren> Children
        {
            get { return children ?? (children = CreateModels(this, DataForChildren)); }
            set { children = value; }
        }
        private List<ModelWithChildren> children;

        /// <summary>
        /// True when model is this node or any node above it.
        /// </summary>
        public bool IsAncestor(ModelWithChildren model)
        {
            return this == model || (Parent != null && Parent.IsAncestor(model));
        }

        /// <summary>
        /// Under no parent, data holds workshop names; under a workshop, (machine, detail) pairs.
        /// </summary>
        public static List<ModelWithChildren> CreateModels(ModelWithChildren parent, ArrayList data)
        {
            List<ModelWithChildren> models = new List<ModelWithChildren>();
            foreach (object item in data)
            {
                if (parent == null)
                {
                    string atelier = (string)item;
                    List<KeyValuePair<string, string>> machines;
                    FormAddAtelierMachine.atelierMachineList.TryGetValue(atelier, out machines);
                    models.Add(new ModelWithChildren { Name = atelier, Label = atelier, Detail = string.Empty, DataForChildren = new ArrayList(machines ?? new List<KeyValuePair<string, string>>()) });
                }
                else
                {
                    KeyValuePair<string, string> machine = (KeyValuePair<string, string>)item;
                    models.Add(new ModelWithChildren { Name = machine.Key, Label = machine.Key, Detail = machine.Value, Parent = parent, DataForChildren = new ArrayList() });
                }
            }
            return models;
        }
    }
}
