using System;
using System.Resources;
namespace LorroTro {
internal class DradenorResourceManager 
{	
    /// <summary>
    /// Reads file-based resources named LorroTro from the current working directory, not the
    /// plugin folder.
    /// </summary>
    private static ResourceManager rm = ResourceManager.CreateFileBasedResourceManager("LorroTro", ".", null);
	
	public static String GetString(String resourceName) 
	{
		try
		{
			return rm.GetString(resourceName);
		}
		catch(Exception) 
		{
		    // Any lookup failure returns an empty string; a missing key returns null from
		    // ResourceManager instead.
		    return string.Empty;
		}
		
	}    
}
}
