using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

// Les informations générales relatives à un assembly sont contrôlées par le jeu
// d'attributs suivant. Pour modifier les informations associées à un assembly,
// changez les valeurs de ces attributs.


// La définition de l'attribut ComVisible avec la valeur False rend les types de cet assembly 
// invisibles aux composants COM. Si vous devez accéder à un type dans cet assembly à partir 
// de COM, affectez la valeur True à l'attribut ComVisible pour ce type.
[assembly: ComVisible(false)]
// Le GUID suivant sert d'identificateur de base de type pour la bibliothèque de types 
// si ce projet est exposé à COM
[assembly: Guid("2ad55c54-0adc-4b60-92c5-1d724c77abaf")]
