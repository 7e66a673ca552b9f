/*
 * Uses reflection to find each public event a control declares itself whose name is a writable
 * property's name plus Changed, matched without regard to case. For each one, it sets a new value
 * and requires that a handler reading the property during the event sees that value. A type must
 * yield at least 13 such pairs, so events or properties that are renamed fail the test instead of
 * being skipped silently.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace Barcodes.Tests
{
    public class ChangedEventsTests
    {
        /// <summary>
        /// Each XChanged event of the control's own, with a handler that reads X: it must see the value just set.
        /// </summary>
        [Theory]
        [InlineData(typeof(Barcodes.Barcode.BarcodeControl))]
        [InlineData(typeof(Barcodes.DataMatrix.DataMatrixControl))]
        [InlineData(typeof(Barcodes.PDF417.PDF417Control))]
        public void HandlersReadTheNewValue(Type type)
        {
            Control c = (Control)Activator.CreateInstance(type);
            int checkedEvents = 0;
            // DeclaredOnly leaves out events inherited from Control.
            foreach (EventInfo ev in type.GetEvents(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly))
            {
                PropertyInfo p = type.GetProperties().FirstOrDefault(x => string.Equals(x.Name + "Changed", ev.Name, StringComparison.OrdinalIgnoreCase));
                if (p == null || !p.CanWrite)
                    continue;
                object old = p.GetValue(c, null), value;
                Type t = p.PropertyType;
                // Each branch picks a value different from the current one: bools flip, strings
                // grow, colours swap, enums take the first other member, and numbers go up by one
                // through double.
                if (t == typeof(bool)) value = !(bool)old;
                else if (t == typeof(string)) value = old + "1";
                else if (t == typeof(Color)) value = (Color)old == Color.Red ? Color.Blue : Color.Red;
                else if (t.IsEnum) value = Enum.GetValues(t).Cast<object>().First(x => !x.Equals(old));
                else value = Convert.ChangeType(Convert.ToDouble(old) + 1, t);
                object seen = null;
                ev.AddEventHandler(c, new EventHandler((s, e) => seen = p.GetValue(c, null)));
                p.SetValue(c, value, null);
                // seen stays null if the event never fires, so a missing raise also fails.
                Assert.Equal(value, seen);
                checkedEvents++;
            }
            Assert.True(checkedEvents >= 13, type.Name + ": " + checkedEvents);
        }
    }
}
