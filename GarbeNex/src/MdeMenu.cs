/*
 * Holds one menu entry's code and label, with an optional submenu that stays null until something
 * assigns it.
 */
using System;

namespace GarbeNex
{
    public class MdeMenu
    {
        public int Code { get; set; }
        public String Libelle { get; set; }
        public MenuCode SubMenu { get; set; }
        
        public MdeMenu(int code, String libelle)
        {
            this.Code = code;
            this.Libelle = libelle;
            SubMenu = null;
        }
    }
}
