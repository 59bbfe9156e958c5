/*
 * Maps string keys to DncGroupe objects, adding nothing to the standard dictionary.
 */
using System.Collections.Generic;

namespace brideRia
{
    public class ListGroupes : Dictionary<string, DncGroupe>
    {
        public ListGroupes() { }
    }
}
