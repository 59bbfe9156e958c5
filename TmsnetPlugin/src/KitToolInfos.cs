/*
 * Collects per-tool data for a kit in a dictionary keyed by a normalized tool number. ToolInfo is
 * an immutable struct of string fields supplied by the caller.
 */
using System.Collections.Generic;

namespace TmsnetPlugin
{
    public class KitToolInfo
    {
        public void AddToolInfo(string toolNr, ToolInfo toolInfo)
        {
            // The number is right-aligned to a width of three and the spaces become zeros, so "7"
            // becomes "007" and "12" becomes "012". Longer numbers are unchanged. A repeated
            // number overwrites the earlier entry.
            string kToolNr = string.Format("{0,3}", toolNr).Replace(' ', '0');
            toolInfos[kToolNr] = toolInfo;
        }

        public Dictionary<string, ToolInfo> ToolInfos { get { return toolInfos; } }

        private readonly Dictionary<string, ToolInfo> toolInfos = new Dictionary<string, ToolInfo>(64);
    }

    public struct ToolInfo
    {
        public readonly string toolNr;
        public readonly string correcteur;
        public readonly string lgOut;
        public readonly string valCor;
        public readonly string rayon;
        public readonly string tasseau;
        public readonly string vqz;

        public ToolInfo(string toolNr, string correcteur, string lgOut, string valCor,
                            string rayon, string tasseau, string vqz)
        {
            this.toolNr = toolNr;
            this.correcteur = correcteur;
            this.lgOut = lgOut;
            this.valCor = valCor;
            this.rayon = rayon;
            this.tasseau = tasseau;
            this.vqz = vqz;
        }
    }
}
