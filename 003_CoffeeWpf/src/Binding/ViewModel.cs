/*
 * Returns the Store's shared instance for Key, or for Key's declaring type when Key is nested,
 * creating it with no constructor arguments on first use.
 */
using System;
using System.Reflection;
using System.Windows;
using System.Windows.Markup;

namespace Coffee.Wpf.Binding {
    public class ViewModel : MarkupExtension {
        private Type Key { get; }

        public ViewModel(Type key) { Key = key; }

        public override object ProvideValue(IServiceProvider serviceProvider) {
            var method = typeof(Store).GetMethod("Get").MakeGenericMethod(Key.DeclaringType ?? Key);
            return method.Invoke(null, new object[]{new object[]{ }});
        }
    }
}
