namespace CyvoLio.GeneralPlugin
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Activities.Presentation;
    using System.Activities.Presentation.Model;
    using System.CodeDom.Compiler;
    using System.Linq;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Threading;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Markup;
    using CyvoLio.Plugins4;
    using Action = CyvoLio.Plugins4.Action;

    [DesignerGenerated()]
    public partial class Tant_Que_Designer : ActivityDesigner
    {
        public Tant_Que_Designer()
        {
            Loaded += ActivityDesigner_Loaded;
            this.InitializeComponent();
        }

        private void ActivityDesigner_Loaded(System.Object sender, System.Windows.RoutedEventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = (new ResourceManager("CyvoLio.GeneralPlugin.Tant_Que", typeof(Tant_Que).Assembly));
            TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe");
            Label1.Content = null;
            if (!string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2, null, StringComparison.Ordinal) && 
                !string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2, "", StringComparison.Ordinal))
            {
                System.Xml.Serialization.XmlSerializer Serialiseur = new System.Xml.Serialization.XmlSerializer(typeof(System.Collections.ObjectModel.Collection<Tant_Que_Object>));
                System.IO.StringReader stringReader = new System.IO.StringReader(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2);
                System.Collections.ObjectModel.Collection<Tant_Que_Object> w;
                string conditionString;
                w = (System.Collections.ObjectModel.Collection<Tant_Que_Object>)Serialiseur.Deserialize(stringReader);
                if (string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param1, " AndAlso ", StringComparison.Ordinal))
                {
                    conditionString = Variables.RM.GetString("AndContent");
                }
                else
                {
                    conditionString = Variables.RM.GetString("OrContent");
                }

                foreach (Tant_Que_Object o in w)
                {
                    if (o.UseCustomVBCode)
                    {
                        Label1.Content = System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text4"), o.CustomVBCode);
                    }

                    else
                    {
                        switch (Conversions.ToInteger(o.Param2))
                        {
                            case 0:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "=", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 1:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 2:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<=", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 3:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, ">", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 4:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "=>", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 5:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<>", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 6:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, Variables.RM.GetString("Designer_Text3"), o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }
                        }
                    }
                }

                Label1.Content = ((string)Label1.Content).Trim(new string((" " + conditionString + Environment.NewLine).ToCharArray()).ToArray());
                w.Clear();
                w = null;
                stringReader.Dispose();
                Serialiseur = null;
            }

            ((Action)(Tant_Que)ModelItem.GetCurrentValue()).ActionChanged += new Action.OnActionChangedEventHandler(ActionChanged);
        }

        private void ActionChanged(object sender, String propertyName, EventArgs e)
        {
            Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture;
            Variables.RM = (new ResourceManager("CyvoLio.GeneralPlugin.Tant_Que", typeof(Tant_Que).Assembly));
            Label1.Content = null;
            if (!string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2, null, StringComparison.Ordinal) && 
                !string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2, "", StringComparison.Ordinal))
            {
                System.Xml.Serialization.XmlSerializer Serialiseur = new System.Xml.Serialization.XmlSerializer(typeof(System.Collections.ObjectModel.Collection<Tant_Que_Object>));
                System.IO.StringReader stringReader = new System.IO.StringReader(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param2);
                System.Collections.ObjectModel.Collection<Tant_Que_Object> w = (System.Collections.ObjectModel.Collection<Tant_Que_Object>)Serialiseur.Deserialize(stringReader);
                string conditionString;
                if (string.Equals(((Action)(Tant_Que)ModelItem.GetCurrentValue()).Param1, " AndAlso ", StringComparison.Ordinal))
                {
                    conditionString = Variables.RM.GetString("AndContent");
                }
                else
                {
                    conditionString = Variables.RM.GetString("OrContent");
                }

                foreach (Tant_Que_Object o in w)
                {
                    if (o.UseCustomVBCode)
                    {
                        Label1.Content = System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text4"), o.CustomVBCode);
                    }

                    else
                    {
                        switch (Conversions.ToInteger(o.Param2))
                        {
                            case 0:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "=", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 1:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 2:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<=", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 3:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, ">", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 4:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "=>", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 5:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, "<>", o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }

                            case 6:
                                {
                                    Label1.Content = Label1.Content + System.String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Designer_Text"), o.Param1, Variables.RM.GetString("Designer_Text3"), o.Param4) + " " + conditionString + Environment.NewLine;
                                    break;
                                }
                        }
                    }
                }

                Label1.Content = ((string)Label1.Content).Trim(new string((" " + conditionString + Environment.NewLine).ToCharArray()).ToArray());
                w.Clear();
                w = null;
                stringReader.Dispose();
                Serialiseur = null;
            }
        }
    }
}
