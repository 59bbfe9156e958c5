using System;

namespace GarbeNex
{
    /// <summary>
    /// Utilisé pour afficher destinataire des SMS dans datagrid
    /// </summary>
    public class SmsDestination
    {
        public string Name { get; set; }
        public string Type { get; set; }

        /// <summary>
        /// Email ou n° tel
        /// </summary>
        public string Destination { get; set; }

        public SmsDestination()
        {

        }

        /// <summary>
        /// The destination holds an email address or a phone number, depending on Type.
        /// </summary>
        public SmsDestination(string name, string type, string destination)
        {
            Name = name;
            Type = type;
            Destination = destination;
        }

        public override string ToString()
        {
            // This is the text shown when the entry is displayed, for example "Name (Type:
            // Destination)".
            return $"{Name} ({Type}: {Destination})";
        }
    }
}
