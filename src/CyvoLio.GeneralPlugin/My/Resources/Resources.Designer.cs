namespace CyvoLio.GeneralPlugin.My.Resources
{
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::System.Runtime.CompilerServices.CompilerGeneratedAttribute(), global::Microsoft.VisualBasic.HideModuleNameAttribute()]
	internal static class Resources
	{

		private static global::System.Resources.ResourceManager resourceMan;
		private static global::System.Globalization.CultureInfo resourceCulture;
		
		/// <summary>
		///  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
		/// </summary>
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static global::System.Resources.ResourceManager ResourceManager
		{
			get
			{
				if (object.ReferenceEquals(resourceMan, null))
				{
					global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("CyvoLio.GeneralPlugin.Resources", typeof(Resources).Assembly);
					resourceMan = temp;
				}
				return resourceMan;
			}
		}
		
		/// <summary>
		///  Remplace la propriété CurrentUICulture du thread actuel pour toutes
		///  les recherches de ressources à l'aide de cette classure de ressource fortement typée.
		/// </summary>
		[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static global::System.Globalization.CultureInfo Culture
		{
			get
			{
				return resourceCulture;
			}
			set
			{
				resourceCulture = value;
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap add_ctrl
		{
			get
			{
				object obj = ResourceManager.GetObject("add_ctrl", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap ajouter_colonne_listview
		{
			get
			{
				object obj = ResourceManager.GetObject("ajouter_colonne_listview", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap ajouter_element_listbox
		{
			get
			{
				object obj = ResourceManager.GetObject("ajouter_element_listbox", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap ajouter_ligne_datagridview
		{
			get
			{
				object obj = ResourceManager.GetObject("ajouter_ligne_datagridview", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap ajouter_onglet_tabcontrol
		{
			get
			{
				object obj = ResourceManager.GetObject("ajouter_onglet_tabcontrol", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap annuler_editeur_texte
		{
			get
			{
				object obj = ResourceManager.GetObject("annuler_editeur_texte", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap arreter_backgroundworker
		{
			get
			{
				object obj = ResourceManager.GetObject("arreter_backgroundworker", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap convertir_valeur
		{
			get
			{
				object obj = ResourceManager.GetObject("convertir_valeur", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap copier_dossier
		{
			get
			{
				object obj = ResourceManager.GetObject("copier_dossier", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap copyright_application
		{
			get
			{
				object obj = ResourceManager.GetObject("copyright_application", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap creer_cle_registre
		{
			get
			{
				object obj = ResourceManager.GetObject("creer_cle_registre", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap declarer_propriete
		{
			get
			{
				object obj = ResourceManager.GetObject("declarer_propriete", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Definir_Titre_Console
		{
			get
			{
				object obj = ResourceManager.GetObject("Definir_Titre_Console", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap delete
		{
			get
			{
				object obj = ResourceManager.GetObject("delete", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Demander_Utilisateur_Ecrire_Console
		{
			get
			{
				object obj = ResourceManager.GetObject("Demander_Utilisateur_Ecrire_Console", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap demarrer_backgroundworker
		{
			get
			{
				object obj = ResourceManager.GetObject("demarrer_backgroundworker", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap determiner_backgroundworker_execution
		{
			get
			{
				object obj = ResourceManager.GetObject("determiner_backgroundworker_execution", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Determiner_Connecter_Internet
		{
			get
			{
				object obj = ResourceManager.GetObject("Determiner_Connecter_Internet", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap determiner_valeur_existe_variable_tableau
		{
			get
			{
				object obj = ResourceManager.GetObject("determiner_valeur_existe_variable_tableau", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap down_1
		{
			get
			{
				object obj = ResourceManager.GetObject("down_1", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap editer
		{
			get
			{
				object obj = ResourceManager.GetObject("editer", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap flowlayoutpanel
		{
			get
			{
				object obj = ResourceManager.GetObject("flowlayoutpanel", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap listbox
		{
			get
			{
				object obj = ResourceManager.GetObject("listbox", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap listview
		{
			get
			{
				object obj = ResourceManager.GetObject("listview", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap modifier_item_listview
		{
			get
			{
				object obj = ResourceManager.GetObject("modifier_item_listview", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap modifier_propriete_propriété
		{
			get
			{
				object obj = ResourceManager.GetObject("modifier_propriété", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Obtenir_Date_Texte
		{
			get
			{
				object obj = ResourceManager.GetObject("Obtenir_Date_Texte", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Obtenir_Fenêtres_Ouvertes
		{
			get
			{
				object obj = ResourceManager.GetObject("Obtenir_Fenêtres_Ouvertes", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_index_valeur_variable_tableau
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_index_valeur_variable_tableau", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_information_dates
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_information_dates", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_propriete_donnee_serialisable
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_propriete_donnee_serialisable", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_propriete_parametre_fonction
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_propriete_parametre_fonction", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_propriete_valeur
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_propriete_valeur", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_propriété_controle
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_propriété_controle", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_propriété_propriete
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_propriété_propriete", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_type_propriete
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_type_propriete", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap obtenir_type_variable
		{
			get
			{
				object obj = ResourceManager.GetObject("obtenir_type_variable", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap OpenFileDialog
		{
			get
			{
				object obj = ResourceManager.GetObject("OpenFileDialog", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap ouvrir_fenetre
		{
			get
			{
				object obj = ResourceManager.GetObject("ouvrir_fenetre", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap panneau
		{
			get
			{
				object obj = ResourceManager.GetObject("panneau", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Pause_Console
		{
			get
			{
				object obj = ResourceManager.GetObject("Pause_Console", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap progression_backgroundworker
		{
			get
			{
				object obj = ResourceManager.GetObject("progression_backgroundworker", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Renommer_Fichier
		{
			get
			{
				object obj = ResourceManager.GetObject("Renommer_Fichier", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap SaveFileDialog
		{
			get
			{
				object obj = ResourceManager.GetObject("SaveFileDialog", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap si_alors_sinon
		{
			get
			{
				object obj = ResourceManager.GetObject("si_alors_sinon", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap societe_application
		{
			get
			{
				object obj = ResourceManager.GetObject("societe_application", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap suivant_webbrowser
		{
			get
			{
				object obj = ResourceManager.GetObject("suivant_webbrowser", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_controle_flowlayoutpanel
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_controle_flowlayoutpanel", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_controle_panel
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_controle_panel", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_date_monthcalendar
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_date_monthcalendar", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap Supprimer_Dossier
		{
			get
			{
				object obj = ResourceManager.GetObject("Supprimer_Dossier", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_item_checkedlistbox
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_item_checkedlistbox", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_item_listbox
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_item_listbox", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap supprimer_item_listview
		{
			get
			{
				object obj = ResourceManager.GetObject("supprimer_item_listview", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap text_search
		{
			get
			{
				object obj = ResourceManager.GetObject("text_search", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap text_split
		{
			get
			{
				object obj = ResourceManager.GetObject("text_split", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap textremoveSmall
		{
			get
			{
				object obj = ResourceManager.GetObject("textremoveSmall", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap up_1
		{
			get
			{
				object obj = ResourceManager.GetObject("up_1", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap version_application
		{
			get
			{
				object obj = ResourceManager.GetObject("version_application", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap vider_variable_tableau
		{
			get
			{
				object obj = ResourceManager.GetObject("vider_variable_tableau", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
	}
}
