namespace CyvoLio.AccessPlugin.My.Resources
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
					global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("CyvoLio.AccessPlugin.My.Resources.Resources", typeof(Resources).Assembly);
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
		internal static System.Drawing.Bitmap get_table_columns_list
		{
			get
			{
				object obj = ResourceManager.GetObject("get_table_columns_list", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
		
		/// <summary>
		///  Recherche une ressource localisée du type System.Drawing.Bitmap.
		/// </summary>
		internal static System.Drawing.Bitmap get_table_rows
		{
			get
			{
				object obj = ResourceManager.GetObject("get_table_rows", resourceCulture);
				return ((System.Drawing.Bitmap)(obj));
			}
		}
	}
}
