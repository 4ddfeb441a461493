using System;
using System.Reflection;
using System.Runtime.InteropServices;

// Les informations générales relatives à un assembly dépendent de
// l'ensemble d'attributs suivant. Changez les valeurs de ces attributs pour modifier les informations
// associées à un assembly.

// Vérifiez les valeurs des attributs de l'assembly

[assembly: AssemblyTitle("CyvoLio.GeneralPlugin")]
[assembly: AssemblyDescription("General Plug-in from CyvoLio allows you to create really quickly Windows Apps (mono or multi-platform) using your voice")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("CyvoLio")]
[assembly: AssemblyProduct("CyvoLio.GeneralPlugin")]
[assembly: AssemblyCopyright("CyvoLio under WTPL")]
[assembly: AssemblyTrademark("CyvoLio")]
[assembly: AssemblyCulture("")]

// Définissez ComVisible avec la valeur false rend les types de cet assembly invisibles
// pour les composants COM.  Si l'accès à un type de cet assembly est requis à partir d'un composant COM,
// affectez à l'attribut ComVisible la valeur true sur ce type.

[assembly: ComVisible(false)]

// Le GUID suivant sert d'ID de typelib si ce projet est exposé à COM
[assembly: Guid("939dc671-2e51-4be8-be6b-bdd82cf0a108")]

// Les informations de version pour un assembly se composent des quatre valeurs suivantes :
//
//      Version principale
//      Version secondaire 
//      Numéro de build
//      Révision
//

// Vous pouvez spécifier toutes les valeurs ou indiquer les numéros de Révision et de Build par défaut 
// en utilisant '*', comme indiqué ci-dessous :
[assembly: AssemblyVersion("4.0.0.0")]
[assembly: AssemblyFileVersion("4.0.0.0")]
