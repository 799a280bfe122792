using System.Reflection;
using System.Windows;
using Coffee.Wpf.Binding;
using NUnit.Framework;

namespace Coffee.Wpf.Tests {
    public class ActionTests {
        public event DependencyPropertyChangedEventHandler DataContextChanged;

        // WPF's FrameworkElement is not on Mono, so the handler is built as ProvideValue builds it
        // for an event target, and not raised.
        [Test]
        public void BindsAnEventWhoseArgumentIsAStruct() {
            var create = typeof(Action).GetMethod("CreateDelegateFromEventInfo", BindingFlags.NonPublic | BindingFlags.Instance);
            var handler = create.Invoke(new Action("OnDataContextChanged"), new object[] { GetType().GetEvent(nameof(DataContextChanged)) });
            Assert.That(handler, Is.InstanceOf<DependencyPropertyChangedEventHandler>());
        }
    }
}
