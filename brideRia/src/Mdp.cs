/*
 * Works out a user's access level for a feature on a server or on one of its machines. It takes
 * one of two routes: an external user-login service, when its user type is TRUE or AD, or local
 * password files in the current server's password directory, read and checked against a password
 * the user types in. SetCurrentServer must run first, because it sets the server, builds both file
 * paths and resets the MDE level to the server's MdeMode. GetRightLevel is the main entry point.
 * It either reads levels already stored on the server, a shared entry or a machine, or passes on
 * to GetRight, which leads to GetDncRight or GetMdeRight and then GetLevel.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace brideRia
{
  public class Mdp
  {
    public bool AvoidUsingGraphicalUserInterface
    {
      get { return fAvoidUsingGraphicalUserInterface; }
      set { fAvoidUsingGraphicalUserInterface = value; }
    }

    /// <summary>
    /// Always false until a server is set, because the constructor leaves the path empty and
    /// File.Exists returns false for an empty string.
    /// </summary>
    public bool MdeMdpExists
    {
      get { return File.Exists( mdePwdPath ); }
    }

    public const string MDEPWDFILENAME = "dncnetmde.mdp";
    public const string DNCPWDFILENAME = "dncnet.mdp";

    public int MdeLevel
    {
      get { return fMdeLevel; }
    }

    public bool MdeLevelSetByUserLogin { get { return fMdeLevelSetByUserLogin; } }

    /// <summary>
    /// True when the current MDE level is above the server's MdeMode, or above 1 when there is no
    /// server. For example, MdeMode 1 and level 3 gives true.
    /// </summary>
    public bool IsMdeLegacyLogged
    {
      get { return fMdeLevel > ( fServer != null ? fServer.MdeMode : 1 ); }
    }

    public string Login
    {
      get{ return login;}
    }
  
    /// <summary>
    /// Filled by the last file-based check in GetLevel, from the login dialog or from the account
    /// name in a per-user file name.
    /// </summary>
    string login;
    string pwd;
    string mdePwdPath;
    string dncPwdPath;
    bool  fAvoidUsingGraphicalUserInterface = false;
    /// <summary>
    /// -1 means no level yet. GetMdeRight, SetMdeRightLevel, ResetMdeRight and SetNewServer
    /// overwrite it.
    /// </summary>
    int fMdeLevel = -1;
    bool fMdeLevelSetByUserLogin = false;

    public Mdp()
    {
      mdePwdPath = "";
      dncPwdPath = "";
    }

    #region SetNewServer
    MainServeur fServer = null;

    /// <summary>
    /// Both paths are built as PwdDir plus a backslash plus a fixed file name. The MDE level falls
    /// back to the server's MdeMode and no longer counts as set by a user login.
    /// </summary>
    private void SetNewServer()
    {
      if( fServer != null )
      {
        mdePwdPath = fServer.PwdDir + "\\" + MDEPWDFILENAME;
        dncPwdPath = fServer.PwdDir + "\\" + DNCPWDFILENAME;
        fMdeLevel = fServer.MdeMode;
        fMdeLevelSetByUserLogin = false;
      }
    }
    #endregion

    #region UserLogin code
    public Dictionary<string, Dictionary<string, int>> GetServerFeatureMachineRightLevelDict( Dictionary<string, List<string>> serverPotCommunsDict)
    {
      return Globals.UserLogin.GetServerFeatureMachineRightLevelDict(serverPotCommunsDict);
    }

    /// <summary>
    /// All eight levels are first set to -1, so a feature with no matching key stays at "no right".
    /// </summary>
    public void SetHighestRightLevels( Dictionary<string, Dictionary<string, int>> serverFeatureMachineRightLevelDict, string serverName, string objectName, IRightLevel objectRightLevel )
    {
      objectRightLevel.ComRightLevel = -1;
      objectRightLevel.DncRightLevel = -1;
      objectRightLevel.MdeRightLevel = -1;
      objectRightLevel.MmsRightLevel = -1;
      objectRightLevel.TmsRightLevel = -1;
      objectRightLevel.IdbRightLevel = -1;
      objectRightLevel.UsrRightLevel = -1;
      objectRightLevel.IcaRightLevel = -1;

      // Keys have the form "server/feature". Only keys whose server part equals serverName
      // exactly, case included, are used, and feature names outside the eight cases are ignored.
      foreach (KeyValuePair<string, Dictionary<string, int>> pair in serverFeatureMachineRightLevelDict)
      {
        string[] pwl = pair.Key.Split('/');

        if (pwl[0].Equals(serverName))
        {
          switch (pwl[1])
          {
            case "IcaRight": objectRightLevel.IcaRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "UsrRight": objectRightLevel.UsrRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "ComRight": objectRightLevel.ComRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "DncRight": objectRightLevel.DncRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "MdeRight": objectRightLevel.MdeRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "MmsRight": objectRightLevel.MmsRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "TmsRight": objectRightLevel.TmsRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
            case "IdbRight": objectRightLevel.IdbRightLevel = GetHighestRightLevel(pair.Value, pwl[0], objectName); break;
          }
        }
      }
    }

    private int GetHighestRightLevel( Dictionary<string, int> machineRightLevelDict, string serverName, string objectName)
    {
      int sel = -1;
      string testSelSrv = $"{serverName}/*";
      string testSel = $"{serverName}/{objectName}";

      if (machineRightLevelDict.ContainsKey("*") && (machineRightLevelDict["*"] > sel)) sel = machineRightLevelDict["*"];
      if (machineRightLevelDict.ContainsKey(testSelSrv) && machineRightLevelDict[testSelSrv] > sel) sel = machineRightLevelDict[testSelSrv];
      if (machineRightLevelDict.ContainsKey(testSel) && machineRightLevelDict[testSel] > sel) sel = machineRightLevelDict[testSel];

      return sel;
    }

    /// <summary>
    /// Returns -1 when nothing matches. For login-service users, an empty objectName reads the
    /// server's own stored level. Otherwise it tries a shared entry and then a machine with that
    /// name.
    /// </summary>
    public int GetRightLevel(Enumerations.RightType rightType, int serverId, string objectName, bool passwordConfirm = false)
    {
      int selctedObjRightLevel = -1;
      if (Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.AD))
      {
        if( string.IsNullOrEmpty( objectName ) )
        {
          if (fServer != null)
          {
            switch (rightType)
            {
              case Enumerations.RightType.Ica: selctedObjRightLevel = fServer.IcaRightLevel; break;
              case Enumerations.RightType.Usr: selctedObjRightLevel = fServer.UsrRightLevel; break;
              case Enumerations.RightType.Com: selctedObjRightLevel = fServer.ComRightLevel; break;
              case Enumerations.RightType.Dnc: selctedObjRightLevel = fServer.DncRightLevel; break;
              case Enumerations.RightType.Mde: selctedObjRightLevel = fServer.MdeRightLevel; break;
              case Enumerations.RightType.Mms: selctedObjRightLevel = fServer.MmsRightLevel; break;
              case Enumerations.RightType.Tms: selctedObjRightLevel = fServer.TmsRightLevel; break;
              case Enumerations.RightType.Idb: selctedObjRightLevel = fServer.IdbRightLevel; break;
            }
          }
        }
        else
        {
          // The key is the server id and the object name joined with no separator, for example 3
          // and "M1" give "3M1".
          string key = string.Format( "{0}{1}", serverId, objectName );

          if ( fServer != null && fServer.PotsCommuns.ContainsKey( key ) )
          {
            switch (rightType)
            {
              case Enumerations.RightType.Ica: selctedObjRightLevel = fServer.PotsCommuns[key].IcaRightLevel; break;
              case Enumerations.RightType.Usr: selctedObjRightLevel = fServer.PotsCommuns[key].UsrRightLevel; break;
              case Enumerations.RightType.Com: selctedObjRightLevel = fServer.PotsCommuns[key].ComRightLevel; break;
              case Enumerations.RightType.Dnc: selctedObjRightLevel = fServer.PotsCommuns[key].DncRightLevel; break;
              case Enumerations.RightType.Mde: selctedObjRightLevel = fServer.PotsCommuns[key].MdeRightLevel; break;
              case Enumerations.RightType.Mms: selctedObjRightLevel = fServer.PotsCommuns[key].MmsRightLevel; break;
              case Enumerations.RightType.Tms: selctedObjRightLevel = fServer.PotsCommuns[key].TmsRightLevel; break;
              case Enumerations.RightType.Idb: selctedObjRightLevel = fServer.PotsCommuns[key].IdbRightLevel; break;
            }
          }
          else if (fServer != null)
          {
            MainMachine machine = fServer.Machines.GetMachineByName( objectName );
            if (machine != null)
            {
              switch (rightType)
              {
                case Enumerations.RightType.Ica: selctedObjRightLevel = machine.IcaRightLevel; break;
                case Enumerations.RightType.Usr: selctedObjRightLevel = machine.UsrRightLevel; break;
                case Enumerations.RightType.Com: selctedObjRightLevel = machine.ComRightLevel; break;
                case Enumerations.RightType.Dnc: selctedObjRightLevel = machine.DncRightLevel; break;
                case Enumerations.RightType.Mde: selctedObjRightLevel = machine.MdeRightLevel; break;
                case Enumerations.RightType.Mms: selctedObjRightLevel = machine.MmsRightLevel; break;
                case Enumerations.RightType.Tms: selctedObjRightLevel = machine.TmsRightLevel; break;
                case Enumerations.RightType.Idb: selctedObjRightLevel = machine.IdbRightLevel; break;
              }
            }
            else selctedObjRightLevel = -1;
          }
        }

        // The message key is built from the enum name, for example "FeatureDescription_DncRight"
        // for Dnc.
        string featureDescription = Globals.Lang.GetMsg(string.Format("FeatureDescription_{0}Right", rightType));

        // Even when a level was found, a failed password confirmation replaces it with -1.
        if (passwordConfirm)
        {
          if (!Globals.UserLogin.PasswordConfirm(rightType, featureDescription, featureDescription + " - " + Globals.UserLogin.LoggedUserName))
            selctedObjRightLevel = -1;
        }
      }
      else
      {
        // Other user types use the password-file route. The GUI-free variant skips prompts in
        // GetLevel.
        if (passwordConfirm)
        {
          selctedObjRightLevel = Globals.Mdp.GetRight(rightType, objectName);
        }
        else
        {
          selctedObjRightLevel = Globals.Mdp.GetRightWithoutGUI(rightType, objectName);
        }
      }
      return selctedObjRightLevel;
    }

    /// <summary>
    /// Turns on the no-GUI flag on Globals.Mdp for the call and turns it off afterwards. GetLevel
    /// reads the flag on the instance that runs it.
    /// </summary>
    public int GetRightWithoutGUI(Enumerations.RightType rightType, string itemName)
    {
      Globals.Mdp.AvoidUsingGraphicalUserInterface = true;
      int right = GetRight(rightType, itemName);

      Globals.Mdp.AvoidUsingGraphicalUserInterface = false;
      return right;
    }

    /// <summary>
    /// The server's MdeMode is a floor. For example, MdeMode 2 and an input of 1 give level 2, and
    /// the level is then not marked as set by the user login.
    /// </summary>
    public void SetMdeRightLevel( int serverMdeRightLevel )
    {
      fMdeLevel = serverMdeRightLevel;
      fMdeLevelSetByUserLogin = true;
      if (fServer != null && fServer.MdeMode > fMdeLevel)
      {
        fMdeLevel = fServer.MdeMode;
        fMdeLevelSetByUserLogin = false;
      }
    }

    /// <summary>
    /// Without a server, the result is -1.
    /// </summary>
    public int GetRight(Enumerations.RightType rightType, string itemName)
    {
      if (fServer != null)
      {
        // Only the part before the first backslash is kept, for example "SRV\\share" becomes
        // "SRV".
        string serverName = itemName;
        if (serverName.IndexOf("\\") >= 0)
          serverName = serverName.Substring(0, serverName.IndexOf("\\"));
        switch (rightType)
        {
          case Enumerations.RightType.Dnc: return GetDncRight(rightType, serverName);
          case Enumerations.RightType.Mde: return GetMdeRight(rightType, serverName);
          // Right types other than Dnc and Mde get level 3 with no check.
          default: return 3;
        }
      }

      return -1;
    }

    /// <summary>
    /// Puts the level back to the server's MdeMode, or to -1 when there is no server, and returns
    /// it.
    /// </summary>
    public int ResetMdeRight()
    {
      if (fServer != null)
        fMdeLevel = fServer.MdeMode;
      else
        fMdeLevel = -1;

      this.fMdeLevelSetByUserLogin = false;

      return fMdeLevel;
    }

    /// <summary>
    /// Looks for a password file in order: the shared DNC file, then a per-Windows-user file, then
    /// a file named after the item. If none exists, filePath becomes empty.
    /// </summary>
    private int GetDncRight(Enumerations.RightType rightType, string itemName)
    {
      string filePath = dncPwdPath;
      if (!File.Exists(filePath))
      {
        filePath = fServer.PwdDir + "\\dncnetUser" + Environment.UserName + ".mdp";
      }
      if (!File.Exists(filePath))
      {
        filePath = fServer.PwdDir + "\\" + itemName + ".mdp";
        if (!File.Exists(filePath))
          filePath = "";
      }
      // With no file and user type FALSE, the check is skipped and 3 is returned. Login-service
      // users still reach GetLevel, which then ignores the path.
      if (!string.IsNullOrEmpty(filePath) || !Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.FALSE))
      {
        return GetLevel(filePath, rightType, itemName);
      }

      return 3;
    }

    /// <summary>
    /// Sets fMdeLevel as well as returning it. The login flag is cleared first and set again only
    /// when GetLevel gave the level and MdeMode did not raise it.
    /// </summary>
    private int GetMdeRight(Enumerations.RightType rightType, string itemName)
    {
      string filePath = mdePwdPath;
      // With no file and no login service, the result is MdeMode when it is -1 or higher, and 3
      // otherwise.
      fMdeLevelSetByUserLogin = false;
      if (Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.TRUE) || File.Exists(filePath) || Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.AD))
      {
        fMdeLevel = GetLevel(filePath, rightType, itemName);
        this.fMdeLevelSetByUserLogin = true;
        if (fServer != null)
        {
          if (fServer.MdeMode > fMdeLevel)
          {
            fMdeLevel = fServer.MdeMode;
            this.fMdeLevelSetByUserLogin = false;
          }
        }

      }
      else if (fServer.MdeMode > -1)
        fMdeLevel = fServer.MdeMode;
      else
        fMdeLevel = 3;

      return fMdeLevel;
    }

    /// <summary>
    /// Returns -1 for no access or a failed check. For login-service users, right types other than
    /// Dnc and Mde also stay at -1.
    /// </summary>
    private int GetLevel(string filePath, Enumerations.RightType rightType, string itemName)
    {
      int level = -1;

      if (Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.AD))
      {
        switch (rightType)
        {
          case Enumerations.RightType.Dnc:
            string featureDescription = Globals.Lang.GetMsg("FeatureDescription_DncRight");
            int test = -1;
            // An empty item name is passed to the service as an empty string, not as
            // "ServerName/".
            string serverMachineName = string.IsNullOrEmpty(itemName) ? string.Empty : fServer.Name + "/" + itemName;
             test = Globals.UserLogin.GetRightForFeature("DncRight", serverMachineName);
            // Without GUI, the raw service level is returned. A positive level is otherwise
            // confirmed by password, and the level from that confirmation is used.
            if (AvoidUsingGraphicalUserInterface)
            {
              level = test;
              break;
            }

            if (test > 0)
            { 
              level = Globals.UserLogin.GetRightForFeatureWithPasswordConfirm("DncRight", featureDescription, featureDescription + " - " + Globals.UserLogin.LoggedUserName, serverMachineName );
            }
            else
              level = test;
            break;
          case Enumerations.RightType.Mde:
            string serverMachineNameMDE = string.IsNullOrEmpty(itemName) ? string.Empty : fServer.Name + "/" + itemName;
            level = Globals.UserLogin.GetRightForFeature("MdeRight", serverMachineNameMDE);
            break;
        }
      }
      else
      {
        // Without GUI, the file is not read and level 1 is returned, which asks for a password
        // dialog, as the existing comment notes.
        if (AvoidUsingGraphicalUserInterface)
        {
          level = 1; // 1	Boite de dialogue mot de passe
        }
        else
        {
          // Code page 1252 is used both here and when the stored field is turned back into bytes
          // for DeCryptPwd, so each byte matches one character.
          string[] lines = syreTix.Utils.WriteSafeFileReadAllLines(filePath, Encoding.GetEncoding(1252));

          int p;
          string[] l;
          string prm = "";
          string crypted = "";
          bool isAccountNameSpecified = true;
          string userAccountName = string.Empty;
          if (filePath.Contains("\\dncnetUser"))
          {
            // 11 is the length of "\\dncnetUser". The account name is the text between that marker
            // and ".mdp", for example "...\\dncnetUserU1.mdp" gives "U1".
            userAccountName = filePath.Substring(filePath.IndexOf("\\dncnetUser") + 11, filePath.IndexOf(".mdp") - (filePath.IndexOf("\\dncnetUser") + 11));
            // The flag is inverted. It is false when the account from the file name has a line in
            // the file, and then no login prompt is shown.
            isAccountNameSpecified = !FindLoginInArray(lines, userAccountName);
          }
          if (isAccountNameSpecified)
            login = new FormPwd().GetLogin(); // window titlebar: choose login
          else
            login = userAccountName;
          pwd = new FormPwd().GetPwd(); // window titlebar: password
          // The loop stops at the first line whose first comma field matches the login and whose
          // second field is not empty. The match is exact, or case-insensitive when the login came
          // from the file name.
          for (p = 0; string.IsNullOrEmpty(prm) && p < lines.Length; p++)
          {
            l = lines[p].Split(',');
            if (l.Length > 1)
            {
              if ((l[0] == login) || (!isAccountNameSpecified && l[0].Equals(login, StringComparison.CurrentCultureIgnoreCase)))
              {
                prm = l[1];
                // An optional third field holds the level. If that field does not parse, TryParse
                // sets level to 0, so the decrypted text below is not split.
                if (l.Length > 2)
                  int.TryParse(l[2], out level);
              }
            }
          }

          // An unknown login shows a warning and gives -1.
          if (string.IsNullOrEmpty(prm))
          {
            System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_25"), "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            level = -1;
          }
          else
          {
            crypted = DeCryptPwd("ERAA", Encoding.GetEncoding(1252).GetBytes(prm));
            // With no level field, the decrypted text can hold "password level", for example "abc
            // 2" gives password "abc" and level 2.
            if (level == -1)
            {
              l = crypted.Split(' ');
              if (l.Length > 1)
              {
                int.TryParse(l[1], out level);
                crypted = l[0];
              }
            }
            // The check is an ordinal, case-sensitive match against the password entered in the
            // dialog.
            if (crypted != pwd)
            {
              System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_26"), "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
              level = -1;
            }
          }
        }
      }
      return level;
    }

    /// <summary>
    /// Compares only the first comma field, ignoring case under the current culture. Lines with no
    /// comma are skipped.
    /// </summary>
    private bool FindLoginInArray(string[] lines, string windowsLogin)
    {
      bool found = false;

      foreach (string line in lines)
      {
        string[] l = line.Split(',');
        if (l.Length > 1 && l[0].Equals(windowsLogin, StringComparison.CurrentCultureIgnoreCase))
        {
          found = true;
          break;
        }
      }

      return found;
    }

    /// <summary>
    /// The key is reduced to the sum of its character codes. Each output character is the sum of
    /// the bytes before a 255 marker, minus that sum.
    /// </summary>
    private string DeCryptPwd(string key, byte[] buffer)
    {
      int i;
      int keyLen = key.Length;
      int keyOffset = 0;
      int pwdLen;
      string pwd;
      for (i = 0; i < keyLen; i++)
      {
        keyOffset += key[i];
      }
      pwdLen = buffer.Length;
      pwd = "";
      int c;
      int chrLen = 0;
      // Byte 0 is skipped. For example, the bytes x,100,100,255 sum to 200 before the marker,
      // which gives the character (200 − key sum). Any bytes after the last 255 are dropped.
      for (i = 1; i < pwdLen; i++) // 1, debut a saute
      {
        c = buffer[i];
        if (c == 255)
        {
          pwd += ((char)(chrLen - keyOffset)).ToString();
          chrLen = 0;
          c = 0;
        }
        chrLen += c;
      }
      return pwd;
    }

    #endregion

    /// <summary>
    /// Must be called before any rights lookup, because it sets the paths and the MDE level that
    /// the other methods read.
    /// </summary>
    internal void SetCurrentServer(MainServeur currentServer)
    {
      fServer = currentServer;
      SetNewServer();
    }
  }
}
