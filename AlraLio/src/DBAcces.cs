using System;
using System.Collections.Generic;
using System.Data.Objects;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Linq.Expressions;
using syreTix;
using brideRia;

namespace AlraLio
{
    public static class DBAcces
    {
        /// <summary>
        /// Constante servant à la fonction Refresh pour le requetage
        /// Si TRUE => acces directe à la DB
        /// Si FALSE => acces à la DB en mémoire gardée en live
        /// </summary>
        private const bool ACCES_DB_DIRECT = true;

        /// <summary>
        /// Constante servant à la fonction Refresh pour le requetage
        /// Si TRUE => acces directe à la DB
        /// Si FALSE => acces à la DB en mémoire gardée en live
        /// </summary>
        private const bool ACCES_DB_INDIRECTE = false;

        /// <summary>
        /// Liste des Types de Note, sans les Types des Notes MACHINE
        /// </summary>
        private static readonly List<T_Type.NoteTypes> TYPE_NOTE_SANS_NOTE_MACHINE = GetTypeNoteSansNoteMachine();

        /// <summary>
        /// Liste des Types de Note, sans les Types des Notes MACHINE, sous forme de chaînes
        /// </summary>
        private static readonly List<string> TYPE_NOTE_SANS_NOTE_MACHINE_STRING =
            new List<string>(TYPE_NOTE_SANS_NOTE_MACHINE.Select(noteType => noteType.ToString()));

        public enum DBType
        {
            entreprise,
            serveur,
            atelier,
            groupePerso,
            machine,
            inconnu
        }

        /// <summary>
        /// On récupère ici la liste des Type de Note, sans le Type des Notes MACHINE
        /// </summary>
        private static List<T_Type.NoteTypes> GetTypeNoteSansNoteMachine()
        {
            List<T_Type.NoteTypes> listeNoteType = new List<T_Type.NoteTypes>();
            var valeursNoteTypes = Enum.GetValues(typeof (T_Type.NoteTypes));
            foreach (T_Type.NoteTypes noteType in valeursNoteTypes)
            {
                if (!noteType.ToString().StartsWith("MACHINE"))
                {
                    listeNoteType.Add(noteType);
                }
            }
            return listeNoteType;
        }

        /// <summary>
        /// Permet d'obtenir une note par son identifiant
        /// </summary>
        /// <param name="idNote">Identifiant de la note</param>
        /// <returns>La note correspondant à l'identifiant</returns>
        public static T_Note GetNote(int idNote)
        {
            return Globals.DbConnector.DbEntities.T_Note.Where(note => note.ID == idNote).First();
        }

        /// <summary>
        /// Permet d'obtenir le créateur d'une note
        /// </summary>
        /// <param name="idNote">Identifiant de la note</param>
        /// <returns>L'utilisateur ayant créé la note</returns>
        public static T_User GetCreateur(int idNote)
        {
            return Globals.DbConnector.DbEntities.T_Note.Where(note => note.ID == idNote).Select(note => note.T_User_Createur).First();
        }

        /// <summary>
        /// Permet d'obtenir la liste des destinataires d'une note
        /// </summary>
        /// <param name="idNote">Identifiant de la note</param>
        /// <returns>Liste des utilisateurs destinataires de la note</returns>
        public static List<T_User> GetDestinataires(int idNote)
        {
            return Globals.DbConnector.DbEntities.Note_Destinataire
                .Where(noteDestinataire => noteDestinataire.IDNote == idNote)
                .Select(noteDestinataire => noteDestinataire.T_User)
                .ToList();
        }

        /// <summary>
        /// Récupère les notes de l'objet principal (et de ses sous-objets si demandé),
        /// puis ne garde que celles qui correspondent au filtre.
        /// </summary>
        /// <param name="selectSubObjects">
        /// Booléen indiquant si la base de données va chercher les notes du sous objet dans l'objet principal
        /// </param>
        /// <param name="filtre">Description de l'objet de souhaite avoir</param>
        /// <param name="selectedObj">L'objet prinicpal</param>
        /// <returns>Liste des notes correspondantes aux critères demandés</returns>
        public static List<T_Note> GetListeFiltrees(bool selectSubObjects, Predicate<T_Note> filtre, object selectedObj)
        {
            Globals.DbConnector.DbEntities.Refresh(RefreshMode.StoreWins, Globals.DbConnector.DbEntities.T_Note);
            List<T_Note> listeNoteMatch = GetNoteListByObject(selectedObj).ToList();
            if(selectSubObjects == true && !(selectedObj is MainMachine))
            {
                switch (GetTypeOfDBObj(selectedObj))
                {
                        case DBType.entreprise:
                        listeNoteMatch = Globals.DbConnector.DbEntities.T_Note
                            .Include("T_Entreprise")                // Load entreprise
                            .Include("T_Serveur")                   // Load serveur
                            .Include("T_Atelier")                   // Load atelier
                            .Include("T_GroupePerso")               // Load groupePerso
                            .Include("T_Machine")                   // Load machine
                            .Include("T_User_Createur")              // Load createur

                                .Where(note => (note.T_Entreprise != null ||    // Restriction pour Entr/Serv/Atl/GPperso/Mcn
                                            note.T_Serveur != null ||
                                            note.T_Atelier != null ||
                                            note.T_GroupePerso != null ||
                                            note.T_Machine != null) &&
                                            note.T_User_Createur != null &&         // Restriction pour les notes qui sont créés par quelqu'un
                                            TYPE_NOTE_SANS_NOTE_MACHINE_STRING.Contains(note.T_Type.KeyCode)).ToList();  // Restriction pour les notes qui ne sont pas des notes MACHINE
                        break;
                        case DBType.serveur:
                        foreach (var atelier in (selectedObj as MainServeur).AtelierList)
                        {
                            listeNoteMatch.AddRange(Globals.DbConnector.DbEntities.T_Note
                                .Include("T_Atelier")
                                .Where(note => atelier.AtelierID == note.T_Atelier.ID && TYPE_NOTE_SANS_NOTE_MACHINE_STRING.Contains(note.T_Type.KeyCode)).
                                ToList());

                        }
                        foreach (var machine in (selectedObj as MainServeur).MachineList)
                        {
                            listeNoteMatch.AddRange(Globals.DbConnector.DbEntities.T_Note
                                .Include("T_Machine")
                                .Where(note => machine.MachineID == note.T_Machine.ID && TYPE_NOTE_SANS_NOTE_MACHINE_STRING.Contains(note.T_Type.KeyCode)).
                                ToList());
                        }
                        break;
                    case DBType.atelier:
                        foreach (var machine in (selectedObj as MainAtelier).MachineList)
                        {
                            listeNoteMatch.AddRange(Globals.DbConnector.DbEntities.T_Note
                                .Include("T_Machine")
                                .Where(note => machine.MachineID == note.T_Machine.ID && TYPE_NOTE_SANS_NOTE_MACHINE_STRING.Contains(note.T_Type.KeyCode)).
                                ToList());
                        }
                        break;
                    case DBType.groupePerso:
                        foreach (var mch in (selectedObj as MainGroupePerso).MachineList)
                        {
                            listeNoteMatch.AddRange(Globals.DbConnector.DbEntities.T_Note
                                .Include("T_Machine")
                                .Where(note => mch.MachineID == note.T_Machine.ID && TYPE_NOTE_SANS_NOTE_MACHINE_STRING.Contains(note.T_Type.KeyCode)).
                                ToList());
                        }
                        break;

                        default:
                            break;
                }                
            }
            listeNoteMatch = listeNoteMatch.FindAll(filtre);
            return listeNoteMatch;
        }
        
        private static bool CompareHeureAlarme(DateTime dateTime1, DateTime? dateTime2)
        {
            return (dateTime2 != null && dateTime1.CompareTo(dateTime2.Value) > 0);
        }

        /// <summary>
        /// Permet de rapporter une alarme sur une machine suivant certains critères
        /// </summary>
        /// <param name="obj">L'objet prinicpal</param>
        /// <param name="utilisateur">Pour savoir si la note nous concerne</param>
        /// <returns>Liste des notes en alarme, null en cas d'erreur</returns>
        public static List<T_Note> GetListeNotesEnAlarme(object obj, T_User utilisateur)
        {
            try
            {
                // On appelera la fonction GetListeNotesEnAlarme plusieurs fois, donc faut refresh la connection a chaque fois
                Globals.DbConnector.DbEntities.Refresh(RefreshMode.StoreWins, Globals.DbConnector.DbEntities.T_Note);

                AlarmPredicate alarmPredicate = new AlarmPredicate(obj);
                Predicate<T_Note> notePredicate = alarmPredicate.GetPredicate();

                int idUser = (utilisateur == null ? 0 : utilisateur.ID);


                List<T_Note> noteList =
                    (from alNote in
                         (from alNoteDest in
                              (from noteDest in Globals.DbConnector.DbEntities.Note_Destinataire
                               where noteDest.IDDestinataire == idUser && (noteDest.Quittance == null || noteDest.T_Note.TypeAlarme == Globals.AL_ON_OPEN) &&
                                        // Si l'heure de l'alarme est sur cet horaire là ou sur une date sans heure
                                     ((noteDest.T_Note.TypeAlarme == Globals.AL_UNIQUE && noteDest.T_Note.HeureAlarme != null && DateTime.Now.CompareTo(noteDest.T_Note.HeureAlarme.Value) > 0) || (noteDest.T_Note.TypeAlarme == Globals.AL_ON_OPEN))
                               select noteDest)
                          select alNoteDest.T_Note).ToList()
                     where notePredicate.Invoke(alNote)
                     select alNote).ToList();
                return noteList;
            }
            catch (Exception ex)
            {
                string strException = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                Globals.LogSystem.WriteLog(String.Format("ERROR [DBAccess.GetListeNotesEnAlarme] Exception :: {0}",
                    strException), true);
                return null;
            }
        }


        /// <summary>
        /// Evite le linq => permet d'obtenir facilement l'objet User correspondant son nom d'utilisateur
        /// </summary>
        /// <param name="nom">Nom de l'utilisateur</param>
        /// <returns>L'utilisateur possédant le nom donné en paramètre</returns>
        public static T_User GetUser(string nom)
        {
            return Globals.DbConnector.DbEntities.T_User.Where(user => user.Utilisateur.Equals(nom)).FirstOrDefault();
        }

        /// <summary>
        /// Evite le linq => permet d'obtenir facilement l'objet User correspondant son nom d'utilisateur
        /// </summary>
        /// <param name="id">Id de l'utilisateur</param>
        /// <returns>L'utilisateur possédant le Id donné en paramètre</returns>
        public static T_User GetUser(int id)
        {
            return Globals.DbConnector.DbEntities.T_User.Where(user => user.ID == id).FirstOrDefault();
        }

        /// <summary>
        /// Permet d'obtenir la liste des utilisateurs
        /// </summary>
        /// <returns> Liste de tous les utilisateurs</returns>
        public static List<T_User> GetUsers()
        {
            return Globals.DbConnector.DbEntities.T_User.OrderBy(user => user.Utilisateur).ToList();
        }

        /// <summary>
        /// Permet d'obtenir le type d'une note
        /// </summary>
        /// <param name="keyCode">KeyCode du type d'une note</param>
        /// <returns>Le type correspondant au keyCode donné en paramètre</returns>
        public static T_Type GetType(string keyCode)
        {
            return Globals.DbConnector.DbEntities.T_Type.Where(type => type.KeyCode.Equals(keyCode)).FirstOrDefault();
        }

        public static T_Type GetType(T_Type.NoteTypes noteType)
        {
            return Globals.DbConnector.DbEntities.T_Type.Select(type => type).ToList().Where(type => type.NoteType.Equals(noteType)).FirstOrDefault();
        }

        /// <summary>
        /// Permet d'obtenir la liste des utilisateurs
        /// </summary>
        /// <returns> Liste de tous les utilisateurs</returns>
        public static List<T_User> GetListeUsers()
        {
            return Globals.DbConnector.DbEntities.T_User.OrderBy(user => user.Utilisateur).ToList();
        }

        /// <summary>
        /// Permet d'obtenir la liste des types
        /// </summary>
        /// <returns>Liste de tous les types</returns>
        public static List<T_Type> GetListeTypes()
        {
            return Globals.DbConnector.DbEntities.T_Type.OrderBy(type => type.KeyCode).ToList();
        }

        /// <summary>
        /// Permet de vérifier si un type de note existe (si le code du type de note existe déjà)
        /// </summary>
        /// <param name="code">Le code du type de note en question</param>
        /// <returns>Le type de note correspondant au code donné</returns>
        public static bool TypeExists(string code)
        {
            return Globals.DbConnector.DbEntities.T_Type.Where(type => type.Code.Equals(code)).FirstOrDefault() != null;
        }

        /// <summary>
        /// Permet de vérifier si un keyCode existe
        /// </summary>
        /// <param name="keyCode">La clé du keyCode en question</param>
        /// <returns>Oui si existe / Non sinon</returns>
        public static bool KeyCodeExists(string keyCode)
        {
            return FindTypeByKeyCode(keyCode) != null;
        }

        /// <summary>
        /// Permet d'obtenir le type d'une note par son identifiant
        /// </summary>
        /// <param name="keyCode">La clé du keyCode à trouver</param>
        /// <returns>Type de Note</returns>
        [SuppressMessage ("ReSharper", "PossibleNullReferenceException" )]
        public static T_Type FindTypeByKeyCode(string keyCode)
        {
            return
                Globals.DbConnector.DbEntities.T_Type.Where(type => type.KeyCode.Equals(keyCode)).FirstOrDefault();
        }

        /// <summary>
        /// Permet d'obtenir la liste des notes correspondant au type d'objet passé en paramètre
        /// </summary>
        /// <param name="obj">The object.</param>
        /// <returns>Liste des notes matchant</returns>
        [SuppressMessage ("ReSharper", "PossibleNullReferenceException")]
        public static List<T_Note> GetListeNotesObj(object obj)
        {
            List<T_Note> listeNotes = new List<T_Note>();

            switch (GetTypeOfDBObj(obj))
            {
                case DBType.entreprise:
                    int entrepriseID = (obj as MainEntreprise).EntrepriseID;
                    listeNotes = Globals.DbConnector.DbEntities.T_Note.Include("T_Entreprise").Where(note => note.T_Entreprise != null).ToList();
                    listeNotes = listeNotes.Where(note => note.T_Entreprise.ID == entrepriseID).ToList();
                    break;
                case DBType.serveur:
                    int serveurID = (obj as MainServeur).ServeurID;
                    listeNotes = Globals.DbConnector.DbEntities.T_Note.Include("T_Serveur").Where(note => note.T_Serveur != null).ToList();
                    listeNotes = listeNotes.Where(note => note.T_Serveur.ID == serveurID).ToList();
                    break;
                case DBType.atelier:
                    int atelierID = (obj as MainAtelier).AtelierID;
                    listeNotes = Globals.DbConnector.DbEntities.T_Note.Include("T_Atelier").Where(note => note.T_Atelier != null).ToList();
                    listeNotes = listeNotes.Where(note => note.T_Atelier.ID == atelierID).ToList();
                    break;
                case DBType.groupePerso:
                    int grpPersoID = (obj as MainGroupePerso).GroupePersoID;
                    listeNotes = Globals.DbConnector.DbEntities.T_Note.Include("T_GroupePerso").Where(note => note.T_GroupePerso != null).ToList();
                    listeNotes = listeNotes.Where(note => note.T_GroupePerso.ID == grpPersoID).ToList();

                    break;
                case DBType.machine:
                    int machineID = (obj as MainMachine).MachineID;
                    listeNotes = Globals.DbConnector.DbEntities.T_Note.Include("T_Machine").Where(note => note.T_Machine != null).ToList();
                    listeNotes = listeNotes.Where(note => note.T_Machine.ID == machineID).ToList();

                    break;

            }
            return listeNotes;
        }

        /// <summary>
        /// Récupèrre les notes qui sont orphelines, sans appartenance
        /// </summary>
        /// <returns>Liste des notes orphelines</returns>
        public static List<T_Note> GetListeNotesOrphelines()
        {
            return
                Globals.DbConnector.DbEntities.T_Note
                .Include("T_Entreprise")
                .Include("T_Serveur")
                .Include("T_Atelier")
                .Include("T_GroupePerso")
                .Include("T_Machine")
                .Where(
                    note =>
                        note.T_Entreprise == null && note.T_Serveur == null && note.T_Atelier == null &&
                        note.T_GroupePerso == null && note.T_Machine == null).ToList();
        }

        /// <summary>
        /// Récupère les notes qui n'ont pas de destinataire définit
        /// </summary>
        /// <returns>Liste des notes qui n'ont pas de destinataire</returns>
        public static List<T_Note> GetListeNotesSansDestinataire()
        {
            return Globals.DbConnector.DbEntities.T_Note.Include("Note_Destinataire").Where(note => !note.Note_Destinataire.Any()).ToList();
        }

        /// <summary>
        /// Récupère les notes qui n'ont pas de créateur correspondant
        /// </summary>
        /// <returns>Liste des notes qui n'ont pas de créateur</returns>
        public static List<T_Note> GetListeNotesSansCreateur()
        {
            return Globals.DbConnector.DbEntities.T_Note.Include("T_User_Createur").Where(note => note.T_User_Createur == null).ToList();
        }

        /// <summary>
        /// Permet d'obtenir un MOT DE PASSE CRYPTE afin de pouvoir ensuite le changer en base de données
        /// </summary>
        /// <param name="utilisateur">Utilisateur</param>
        /// <param name="nouvMdp">Nouveau mot de passe, crypté avant enregistrement</param>
        public static void ChangeMdp(string utilisateur, string nouvMdp)
        {
            var users = Globals.DbConnector.DbEntities.T_User.Where(userEntry => userEntry.Utilisateur.Equals(utilisateur));
            T_User user = users.First();


            user.Password = CryptageMD5.Cryptage(nouvMdp);
            Globals.DbManager.ModifyObject(user);

        }

        /// <summary>
        /// Permet d'ajouter un note dans la base de données iCAM.
        /// </summary>
        /// <param name="note">Note à ajouter dans DB</param>
        public static void AjoutNote(T_Note note)
        {
            string err;
            // Tentative d'ajout d'une note
            if(Globals.DbManager.AddObject(note, out err))
            {
                try
                {
                    note.ID = Int32.Parse(err);                 // Récupère l'identifiant
                }
                catch { }
            }
        }

        /// <summary>
        /// Permet d'obtenir une note dans la base de données par son identifiant
        /// </summary>
        /// <param name="IDNote">Indentifiant de la note</param>
        /// <returns>La note correspondant à l'identifiant</returns>
        public static T_Note FindNoteById(int IDNote)
        {
            return Globals.DbConnector.DbEntities.T_Note.Where(note => note.ID == IDNote).FirstOrDefault();
        }

        /// <summary>
        /// Modifie une note de la base de données
        /// </summary>
        /// <param name="noteMod">La note à modifier</param>
        /// <returns>Vrai/Faux => Si la note a bien été modifiée</returns>
        public static bool ModifNote(T_Note noteMod)
        {
            return Globals.DbManager.ModifyObject(noteMod);
        }
               
        /// <summary>
        /// Permet d'ajouter une note dans la base de données avec DBManager.AddObject();
        /// </summary>
        /// <param name="noteDestinataire"> La note à ajouter </param>
        /// <returns> Vrai/Faux => Si la note a bien été modifiée </returns>
        public static bool AjoutNoteDestinataire(Note_Destinataire noteDestinataire)
        {
            if (noteDestinataire.T_User == null)
            {
                noteDestinataire.T_User = GetUser(noteDestinataire.IDDestinataire);
            }
            return Globals.DbManager.AddObject(noteDestinataire);
        }

        /// <summary>
        /// Permet de modifier une note dans la base de données avec DBManager.ModifyObject();
        /// </summary>
        /// <param name="noteDestinataire"> La note à modifier </param>
        /// <returns> Vrai/Faux => Si la note a bien été modifiée </returns>
        public static bool ModifNoteDestinataire(Note_Destinataire noteDestinataire)
        {
            if (noteDestinataire.T_User == null)
            {
                noteDestinataire.T_User = GetUser(noteDestinataire.IDDestinataire);
            }
            return Globals.DbManager.ModifyObject(noteDestinataire);
        }

        /// <summary>
        /// Permet de supprimer une note dans la base de données avec DBManager.DeleteObject();
        /// </summary>
        /// <param name="noteDestinataire"> La note à supprimer </param>
        /// <returns> Vrai/Faux => Si la note a bien été modifiée </returns>
        public static bool SupprNoteDestinataire(Note_Destinataire noteDestinataire)
        {
            return Globals.DbManager.DeleteObject(noteDestinataire);
        }

        /// <summary>
        /// Permet de créer un nouveau type de note
        /// </summary>
        /// <param name="nom">Nom du type de note à entrer</param>
        /// <returns>Vrai/Faux si l'objet a bien été ajouté</returns>
        public static bool NewType(string nom)
        {
            T_Type newType = new T_Type();
            newType.Description = nom;

            string err;
            if (Globals.DbManager.AddObject(newType, out err))
            {
                try
                {
                    newType.ID = Int32.Parse(err);                 // Récupère l'identifiant
                }
                catch { }

                return true;
            }
            return false;
        }

        /// <summary>
        /// Valide la réception des alarmes des notes, attention pour les notes de QUALITE, elles ne doivent pas ressortir sur l'agent
        /// </summary>
        /// <param name="idNotes">Liste des note Id a quittancer</param>
        public static void QuittanceNotes(List<int> idNotes)
        {
            T_User utilisateur = GetUser(Globals.UserLogin.LoggedUserName);
            int idUser = (utilisateur == null ? 0 : utilisateur.ID);
            foreach (Note_Destinataire noteDest in Globals.DbConnector.DbEntities.Note_Destinataire.Where(nd => idNotes.Contains(nd.IDNote) && nd.IDDestinataire == idUser).ToList())
            {
                noteDest.Quittance = DateTime.Now;
                Globals.DbManager.ModifyObject(noteDest);
            }
        }

        /// <summary>
        /// Permet de compter les notes de type MESSAGE créées avant une date limite,
        /// pour tous les utilisateurs ou pour un créateur donné.
        /// </summary>
        /// <param name="dateLimite">Date jusqu'à laquelle on compte les notes</param>
        /// <param name="tous">Permet d'indiquer si on prend les notes de tous ou qu'une personne spécifique</param>
        /// <param name="utilisateur">La personne expéditrice (si on ne prend pas tous les utilisateurs)</param>
        /// <returns>Nombre de notes à purger</returns>
        public static int CountNotesAPurger(DateTime dateLimite, bool tous, T_User utilisateur)
        {
            return Globals.DbConnector.DbEntities.T_Note.Include("T_User_Createur").Where(note => note.DateCreation < dateLimite && (tous == true || note.T_User_Createur.ID == utilisateur.ID) && note.T_Type.Code == "Standard").Count();
        }

        /// <summary>
        /// Permet de purger notes d'une date limite jusqu'à maintenant, idéalement la date "maintenant" ne devrait pas dépasser
        /// de plus d'une semaine.
        /// </summary>
        /// <param name="dateLimite">Date limite de la série de notes à supprimer</param>
        /// <param name="tous">Permet d'indiquer si on prend les notes de tous ou qu'une personne spécifique</param>
        /// <param name="utilisateur">La personne expéditrice (si on ne prend pas tous les utilisateurs)</param>
        /// <param name="sansObj">Supprime aussi les notes orphelines</param>
        /// <param name="sansCreateur">Supprime aussi les notes sans créateur</param>
        /// <param name="sansDest">Supprime aussi les notes sans destinataire</param>
        /// <returns>Nombre de notes supprimées</returns>
        public static int PurgeNotes(DateTime dateLimite, bool tous, T_User utilisateur, bool sansObj, bool sansCreateur, bool sansDest)
        {
            int nbrNotesSuppr = 0;
            bool retVal = true;
            List<T_Note> _notes = Globals.DbConnector.DbEntities.T_Note.Include("T_User_Createur").Where(note => note.DateCreation < dateLimite && (tous == true || note.T_User_Createur.ID == utilisateur.ID) && note.T_Type.Code == "Standard").ToList();

            if (sansObj == true)
            {
                _notes.AddRange(GetListeNotesOrphelines());
            }
            if (sansDest == true)
            {
                _notes.AddRange(GetListeNotesSansDestinataire());
            }
            if (sansCreateur == true)
            {
                _notes.AddRange(GetListeNotesSansCreateur());
            }

            _notes = _notes.Distinct().ToList();    // Une note peut figurer dans plusieurs de ces listes
            nbrNotesSuppr = 0;

            while (nbrNotesSuppr < _notes.Count & retVal == true)
            {
                retVal = Globals.DbManager.DeleteObject(_notes[nbrNotesSuppr]);
                if (retVal == true)
                {
                    nbrNotesSuppr++;
                }
            }

            return nbrNotesSuppr;
        }

        /// <summary>
        /// Permet de supprimer une liste de types de notes donnée en paramètres
        /// </summary>
        /// <param name="types">Liste des types à supprimer</param>
        /// <returns>Vrai/Faux si tous les types ont bien été supprimés</returns>
        public static bool SupprTypes(List<T_Type> types)
        {
            bool retVal = true;
            int i = 0;

            while (i < types.Count & retVal == true)
            {
                retVal = Globals.DbManager.DeleteObject(types[i]);
                if (retVal == true)
                {
                    i++;
                }
            }

            return retVal;
        }

        /// <summary>
        /// Permet de supprimer une note donnée en paramètre
        /// </summary>
        /// <param name="idNote">Indentifiant de la note à supprimer</param>
        public static void SupprNote(int idNote)
        {
            Globals.DbManager.DeleteObject(GetNote(idNote));

        }

        /// <summary>
        /// Permet d'obtenir le type de DBObj en question
        /// </summary>
        /// <param name="obj">Objet incénnu</param>
        /// <returns>Le type d'objet selon l'enum déclarée</returns>
        public static DBType GetTypeOfDBObj(object obj)
        {
            if (obj is MainAtelier)
            {
                return DBType.atelier;
            }
            if (obj is MainServeur)
            {
                return DBType.serveur;
            }
            if (obj is MainEntreprise)
            {
                return DBType.entreprise;
            }
            if (obj is MainGroupePerso)
            {
                return DBType.groupePerso;
            }
            if (obj is MainMachine)
            {
                return DBType.machine;
            }
            return DBType.inconnu;
        }

        #region Requetage sur les Types de Notes
        /// <summary>
        /// Permet d'obtenir la liste distincte des types des notes définies en base de données d'un objet donné
        /// </summary>
        /// <param name="obj">objet à rechercher dans la base de données</param>
        /// <returns>Liste d'objets T_Type</returns>
        [SuppressMessage ("ReSharper", "SuggestUseVarKeywordEvident" )]
        public static List<T_Type> GetDistinctNoteTypeByMainObject(object obj)
        {
            IEqualityComparer<T_Type> comparer = new NoteTypeComparer();
            return GetNoteListByObject(obj).Select(note => note.T_Type).ToList().Distinct(comparer).ToList();
        }

        /// <summary>
        /// Rafraichit le contexte de la connection vers iCAM
        /// </summary>
        /// <param name="note">La note à rafraichir</param>
        /// <returns>L'objet rafraichit</returns>
        public static T_Note Refresh (T_Note note)
        {
            if (note.EntityState != System.Data.EntityState.Detached)
            {
                Globals.DbConnector.DbEntities.Detach(note);
            }
            return GetNote(note.ID);
        }

        /// <summary>
        /// Permet d'obtenir la liste des machines
        /// </summary>
        /// <returns>Liste des machines</returns>
        public static IQueryable<T_Machine> GetAllMachines()
        {
            return Globals.DbConnector.DbEntities.T_Machine
                .Include("T_Atelier")
                .Include("T_Serveur")
                .Select(machine => machine);
        }

        /// <summary>
        /// Permet d'obtenir la liste des serveurs
        /// </summary>
        /// <returns>Liste des serveurs</returns>
        public static IQueryable<T_Serveur> GetAllServers()
        {
            return Globals.DbConnector.DbEntities.T_Serveur
                .Include("T_Entreprise")
                .Select(server => server);
        }

        /// <summary>
        /// Permet d'obtenir la liste des notes appartenant à une machine donnée
        /// </summary>
        /// <param name="machine">La machine du serveur en question</param>
        /// <returns>La liste des notes comprises dans la machine en question</returns>
        public static IQueryable<T_Note> FindNoteByMachine(T_Machine machine)
        {
            return Globals.DbConnector.DbEntities.T_Note.Include("Note_Destinataire").Include("T_User_Createur").Include("T_Machine")
                .Where(note => note.T_Machine.ID == machine.ID);
        }

        /// <summary>
        /// Permet d'obtenir la liste des notes appartenant à une entreprise donnée
        /// </summary>
        /// <param name="entreprise">L'entreprise en question</param>
        /// <returns>La liste des notes comprises dans l'entreprise en question</returns>
        public static IQueryable<T_Note> FindNoteByEntreprise(T_Entreprise entreprise)
        {
            return Globals.DbConnector.DbEntities.T_Note.Include("Note_Destinataire").Include("T_User_Createur").Include("T_Machine")
                .Where(note => note.T_Entreprise.ID == entreprise.ID);
        }

        /// <summary>
        /// Permet d'obtenir la liste des notes appartenant au type d'objet en paramètre
        /// </summary>
        /// <param name="obj">Un objet quelconque</param>
        /// <returns>Requête des notes de l'objet, null si le type d'objet est inconnu</returns>
        private static IQueryable<T_Note> GetNoteListByObject(object obj)
        {

            switch (GetTypeOfDBObj(obj))
            {
                case DBType.entreprise:
                    int entrepriseID = (obj as MainEntreprise).EntrepriseID;
                    return Globals.DbConnector.DbEntities.T_Note
                        .Include("Note_Destinataire")
                        .Include("T_User_Createur")
                        .Include("T_Entreprise")
                        .Where(note => note.T_Entreprise.ID == entrepriseID);
                case DBType.serveur:
                    int serverID = (obj as MainServeur).ServeurID;
                    return Globals.DbConnector.DbEntities.T_Note
                        .Include("Note_Destinataire")
                        .Include("T_User_Createur")
                        .Include("T_Serveur")
                        .Where(note => note.T_Serveur.ID == serverID);
                case DBType.atelier:
                    int atelierID = (obj as MainAtelier).AtelierID;
                    return Globals.DbConnector.DbEntities.T_Note.Where(note => note.T_Atelier.ID == atelierID);
                case DBType.groupePerso:
                    int grpPersoID = (obj as MainGroupePerso).GroupePersoID;
                    return Globals.DbConnector.DbEntities.T_Note
                        .Include("Note_Destinataire")
                        .Include("T_User_Createur")
                        .Include("T_GroupePerso")
                        .Where(note => note.T_GroupePerso.ID == grpPersoID);
                case DBType.machine:
                    int machineID = (obj as MainMachine).MachineID;
                    return Globals.DbConnector.DbEntities.T_Note
                        .Include("Note_Destinataire")
                        .Include("T_User_Createur")
                        .Include("T_Machine")
                        .Where(note => note.T_Machine.ID == machineID);
            }
            return null;

        }
        #endregion

        #region Predicates
        /// <summary>
        /// Class contenant les règles d'alarmes pour toutes les machines à checker
        /// </summary>
        [SuppressMessage ("ReSharper", "ImplicitlyCapturedClosure" )]
        internal class AlarmPredicate
        {
            private readonly Predicate<T_Note> _objPredicate;

            /// <summary>
            /// Construction du prédicate selon l'élément séléctionné 
            /// </summary>
            [SuppressMessage ("ReSharper", "PossibleNullReferenceException" )]
            public AlarmPredicate(object obj)
            {
                switch (GetTypeOfDBObj(obj))
                {
                    case DBType.entreprise:
                        int entrepriseID = (obj as MainEntreprise).EntrepriseID;
                        _objPredicate = (note => note.T_Entreprise != null && note.T_Entreprise.ID == entrepriseID);
                        break;
                    case DBType.serveur:
                        int serveurID = (obj as MainServeur).ServeurID;
                        _objPredicate = (note => note.T_Serveur != null && note.T_Serveur.ID == serveurID);
                        break;
                    case DBType.atelier:
                        int atelierID = (obj as MainAtelier).AtelierID;
                        _objPredicate = (note => note.T_Atelier != null && note.T_Atelier.ID == atelierID);
                        break;
                    case DBType.groupePerso:
                        T_GroupePerso groupePerso = (obj as MainGroupePerso).DbGroupePerso;
                        _objPredicate = (note => note.T_GroupePerso != null && note.T_GroupePerso.ID == groupePerso.ID);
                        break;
                    case DBType.machine:
                        int machineID = (obj as MainMachine).MachineID;
                        _objPredicate = (note => note.T_Machine != null &&
                                                note.T_Machine.ID == machineID);
                        break;
                    default:
                        throw new ArgumentException(string.Format("selectedObj is of type unknown"));
                }
            }

            /// <summary>
            /// Renvoit le prédicate correspondant à l'object sélectionné
            /// </summary>
            /// <returns>Le prédicat de l'objet sélectionné</returns>
            public Predicate<T_Note> GetPredicate()
            {
                return (note => _objPredicate.Invoke(note));
            }

        }
        #endregion

        #region Fonctions internes pour requetes tri doublon
        /// <summary>
        /// Permet d'afficher dans la listbox uniquement les types différents en utilisant IEqualityComparer et la fonction distinct
        /// </summary>
        private class NoteTypeComparer : IEqualityComparer<T_Type>
        {
            public bool Equals(T_Type x, T_Type y)
            {
                // Check whether the compared objects reference the same data.
                if (ReferenceEquals(x, y)) return true;

                // Check whether any of the compared objects is null.
                if (ReferenceEquals(x, null) || ReferenceEquals(y, null))
                    return false;

                // Check whether the note types are equal.
                return x.NoteType == y.NoteType;
            }

            public int GetHashCode(T_Type typeNote)
            {
                // Check whether the object is null
                if (ReferenceEquals(typeNote, null)) return 0;

                // Get the note type hash code.
                int hashNoteTypeID = typeNote.NoteType.GetHashCode();

                return hashNoteTypeID;
            }
        }
        #endregion

    }
}
