/*
 * Tags DateTime and DateTime? properties with a DateTimeKind, which Apply then stamps onto the
 * values of a given object through reflection. The attribute does nothing by itself: Apply must
 * run on an instance after its values are set. Apply changes only the Kind of each value and never
 * shifts the clock time, and it leaves untagged properties and null values alone.
 */
using System;
using System.Linq;
using System.Reflection;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations
{
    //
    // Summary:
    //     Attribute for setting the kind of System.DateTime property.
    [AttributeUsage(AttributeTargets.Property)]
    public class DateTimeKindAttribute : Attribute
    {
        private readonly DateTimeKind _kind;

        public DateTimeKindAttribute(DateTimeKind kind) { _kind = kind; }

        //
        // Summary:
        //     Kind of the date.
        public DateTimeKind Kind { get { return _kind; } }


        public static void Apply(object entity)
        {
            if (entity == null)
            {
                return;
            }

            // Only public properties typed exactly DateTime or DateTime? are considered, so the
            // attribute has no effect on a property of any other type.
            PropertyInfo[] properties = entity.GetType().GetProperties()
                .Where(x => x.PropertyType == typeof(DateTime)
                            || x.PropertyType == typeof(DateTime?))
                .ToArray();

            foreach (PropertyInfo propertyInfo in properties)
            {
                var attribute = propertyInfo
                    .GetCustomAttributes(typeof(DateTimeKindAttribute), false)
                    .FirstOrDefault() as DateTimeKindAttribute;

                if (attribute != null)
                {
                    // A nullable value is read as is, and a plain DateTime is unboxed and wrapped,
                    // so both kinds of property go through the same null check.
                    DateTime? propertyValue = propertyInfo.PropertyType == typeof(DateTime?)
                                                  ? propertyInfo.GetValue(entity, null) as DateTime?
                                                  : new DateTime?(
                                                        (DateTime)propertyInfo.GetValue(entity, null));

                    if (propertyValue != null)
                    {
                        // SpecifyKind keeps the ticks: 10:00 with Unspecified kind becomes 10:00
                        // Utc, not a converted time.
                        propertyInfo.SetValue(entity,
                                              DateTime.SpecifyKind(propertyValue.Value,
                                                                   attribute.Kind),
                                              null);
                    }
                }
            }
        }
    }
}
