Imports System.Windows.Forms

Namespace DncnetEdit
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Propriétés du formulaire"

    ' Élément de menu recherche remplacer
    Friend WithEvents mnuFindReplace As System.Windows.Forms.MenuItem

    ' Élément de menu rétablir
    Public WithEvents mnuEditRedo As System.Windows.Forms.MenuItem

    ' Option d'affichage de coloriage
    Public WithEvents mnuViewColoringOn As System.Windows.Forms.MenuItem

    ' Option d'affichage d'un rectangle autour de la ligne sourisée
    Friend WithEvents mnuViewRectAroundLine As System.Windows.Forms.MenuItem

    ' Séparateur
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

    ' Aller à la ligne
    Friend WithEvents mnuToolsGotoLine As System.Windows.Forms.MenuItem

    ' Gestionnaire de fonte
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

    ' Choix de fonte
    Public WithEvents mnuViewFont As System.Windows.Forms.MenuItem

    ' Séparateur
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem

    ' Edition / Tout sélectionner
    Public WithEvents mnuEditSelectAll As MenuItem

    ' Outil de renumérotation
    Friend WithEvents mnuToolsRenumber As System.Windows.Forms.MenuItem

    ' Séparateur 5
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem

    ' Outil de nettoyage des espaces en début de lignes de commande
    Friend WithEvents mnuToolsSpaces As System.Windows.Forms.MenuItem

    ' Filtrage des espaces en début de ligne
    Friend WithEvents mnuToolsSpacesFilter As System.Windows.Forms.MenuItem

    ' Insertion des espaces nécessaires en début de ligne
    Friend WithEvents mnuToolsSpacesInsert As System.Windows.Forms.MenuItem

    ' Séparateur
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem

    ' Sélection du dossier contenant le programme à synchroniser
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    ' Outil de synchro
    Friend WithEvents mnuToolsSynchro As System.Windows.Forms.MenuItem

    ' Mode de synchro
    Friend WithEvents mnuToolsSynchroMode As System.Windows.Forms.MenuItem

    ' Synchro: pas de synchro
    Friend WithEvents mnuToolsSynchroNo As System.Windows.Forms.MenuItem

    ' Synchro: mode 2
    Friend WithEvents mnuToolsSynchro2 As System.Windows.Forms.MenuItem

    ' Synchro: mode 3
    Friend WithEvents mnuToolsSynchro3 As System.Windows.Forms.MenuItem

    ' Paramètre des synchros
    Friend WithEvents mnuToolsSynchroParamFile As System.Windows.Forms.MenuItem

    ' Outil d'organisation du menu contextuel de la ListView-Editor
    Friend WithEvents mnuToolsContextMenuOrganize As System.Windows.Forms.MenuItem

    ' Gestion des sauvegarde
    Friend WithEvents mnuFileManageBak As System.Windows.Forms.MenuItem

    ' Notes (Aide dncnet)
    Friend WithEvents mnuHelpNotes As System.Windows.Forms.MenuItem

    ' Gestion de confirmation d'effacement des fichiers de back 
    Friend WithEvents mnuFileConfirmBackDeletion As System.Windows.Forms.MenuItem

    ' Gestion de confirmation d'enregistrement du fichier si modifié
    Friend WithEvents mnuFileConfirmFileSavingIfChanged As System.Windows.Forms.MenuItem

    ' Gestionnaire des définitions de synchro
    Friend WithEvents mnuToolsSynchroDefManager As System.Windows.Forms.MenuItem

    ' Definitions de synchros
    Friend WithEvents mnuSynchroDefs As System.Windows.Forms.MenuItem

    ' Barre d'outils
    Friend WithEvents tbToolBar As System.Windows.Forms.ToolStrip

    ' Barre d'état
    Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip

    ' Panneau 1 de la barre d'état
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel

    ' Panneau 2 de la barre d'état
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel

    ' Panneau Heure
    Friend WithEvents tsslHeure As System.Windows.Forms.ToolStripStatusLabel

    ' Boutton de la barre d'outils
    Friend WithEvents tbBtnNew As System.Windows.Forms.ToolStripButton

    ' Boite de dialogue de sélection de fichier
    Friend WithEvents dlgFileDialog As System.Windows.Forms.OpenFileDialog

    ' Boite de dialogue de sauvegarde de fichier
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog

    ' Boutons de la barre d'outils

    Friend WithEvents tbBtnOpen As System.Windows.Forms.ToolStripButton

    Friend WithEvents tbBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnCut As System.Windows.Forms.ToolStripButton

    Friend WithEvents tbBtnCopy As System.Windows.Forms.ToolStripButton

    Friend WithEvents tbBtnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnUndo As System.Windows.Forms.ToolStripButton

    Friend WithEvents tbBtnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnFindReplace As System.Windows.Forms.ToolStripButton

#End Region


End Class
End Namespace
