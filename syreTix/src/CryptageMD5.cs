using System.Security.Cryptography;
using System.Text;

namespace syreTix
{
	/// <summary>
	/// Encodage de chaîne en MD5
	/// Ne peut être utilisé pour encoder en MD5 une chaîne qui aurait déjà été cryptée en MD5 !!
	/// </summary>
	public static class CryptageMD5
    {
        public static string Cryptage(string donnee)
        {
            var cryptoService = new MD5CryptoServiceProvider();
            var bytes = cryptoService.ComputeHash(Encoding.Default.GetBytes(donnee));
            // L'objet System.Text.StringBuilder permet de construire les chaînes de caractères sans perte de mémoire
            var sb = new StringBuilder();
            foreach (var aByte in bytes)
            {
                sb.Append(aByte.ToString("x2"));
            }
            return sb.ToString();
        }

        // Vérifier que 2 chaînes sont les mêmes ou non, en MD5
        // Ne fonctionnera pas si le 1er élément est déjà encodé en MD5 !!
        // encoder en MD5 la 2ème avant de l'utiliser en "entree"
        // et la comparer à "crypte"
        public static bool VerifMD5(string entree, string crypte)
        {
            var codeEnMD5 = Cryptage(entree);
            return (System.StringComparer.Ordinal.Compare(codeEnMD5, crypte) == 0);
        }
    }
}
