/*
 * Holds the resource manager shared by the plugin's actions, designers and forms, each of which
 * re-points it before reading strings. It also provides a helper that expresses one
 * backslash-separated path relative to another.
 */
using System;
using System.Resources;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace CyvoLio.GeneralPlugin
{
    [StandardModule()]
    sealed class Variables
    {
        public static ResourceManager RM = null;

        /// <summary>
        /// Donnes le chemin relatif entre deux fichiers
        /// </summary>
        /// <param name="PathReference">Fichier de reference</param>
        /// <param name="PathLink">Fichier a lier a PathReference</param>
        /// <returns>Le chemin alnice de PathLink</returns>
        public static string Ouvrir_Fichier(string PathReference, string PathLink)
        {
            // Identical paths, compared case-sensitively, give an empty relative path.
            if (Operators.CompareString(PathReference, PathLink, false) == 0)
            {
                return "";
            }
            string[] StringSplitA, StringSplitB;
            int StringLength, i;
            int MinStringSplitLength = 1;

            StringSplitB = Strings.Split(PathReference, @"\");
            StringSplitA = Strings.Split(PathLink, @"\");

            // When the first component, such as the drive, differs, the path cannot be made
            // relative, so the link is returned unchanged.
            if (Operators.CompareString(StringSplitB[0], StringSplitA[0], false) != 0)
                return PathLink;

            if (StringSplitA.Length > StringSplitB.Length)
                StringLength = StringSplitA.Length;
            else
                StringLength = StringSplitB.Length;

            // MinStringSplitLength ends as one more than the number of leading components both
            // paths share, compared case-sensitively.
            for (i = 0; i <= StringLength; i++)
            {
                if (i > (StringSplitA.Length - 1) | i > (StringSplitB.Length - 1))
                {
                    break;
                }

                if (Operators.CompareString(StringSplitA[i], StringSplitB[i], false) != 0)
                {
                    break;
                }

                MinStringSplitLength = MinStringSplitLength + 1;
            }

            // For reference C:\a\b\f.txt and link C:\a\c\g.txt, two components match, so
            // MinStringSplitLength is 3 and RemainB is 2. The result is ..\..\c\g.txt, because
            // each unmatched reference component, including the last one, adds one ..
            int RemainB = StringSplitB.Length - MinStringSplitLength + 1;
            string NewPath = "";

            if (RemainB == 0)
            {
                NewPath = "";
            }
            else
            {
                int loopTo = RemainB - 1;
                for (i = 0; i <= loopTo; i++)
                {
                    if (i == 0)
                        NewPath = "..";
                    else
                        NewPath = NewPath + @"\..";
                }
            }

            int loopTo1 = StringSplitA.Length - 1;
            for (i = MinStringSplitLength - 1; i <= loopTo1; i++)
                NewPath = NewPath + @"\" + StringSplitA[i];

            // Strips the separator left at the front when RemainB is 0. For example, reference
            // C:\a and link C:\a\x build \x, which becomes x.
            NewPath = NewPath.TrimStart('\\');

            return NewPath;
        }
    }
}
