/*
 * Limits the reference values this converter offers to check buttons already held in the edited
 * check set's CheckButtons collection.
 */
namespace CyvoLio.Design.Toolkit
{
    using System;
    using System.ComponentModel;

    internal class KryptonCheckedButtonConverter : ReferenceConverter
    {
        protected override bool IsValueAllowed(ITypeDescriptorContext context, object value)
        {
            KryptonCheckSet checkSet = context.Instance as KryptonCheckSet;

            if (checkSet != null)
            {
                var buttons = checkSet.CheckButtons;

                return (buttons.Contains(value as KryptonCheckButton));
            }

            // If the edited instance is not a check set, every candidate is rejected.
            return false;
        }
    }
}
