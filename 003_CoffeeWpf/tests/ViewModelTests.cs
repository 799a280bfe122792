/*
 * Checks that ViewModel's ProvideValue returns the Store's Item, whether it is given Item or the
 * nested Item.Key.
 */
using Coffee.Wpf.Binding;
using NUnit.Framework;

namespace Coffee.Wpf.Tests {
    public class ViewModelTests {
        /// <summary>
        /// Clears the shared Store so the next test's Get builds a fresh Item.
        /// </summary>
        [TearDown]
        public void Clear() => Store.Remove<Item>();

        [Test]
        public void ProvidesTheStoredInstance() =>
            Assert.That(new ViewModel(typeof(Item)).ProvideValue(null), Is.SameAs(Store.Get<Item>()));

        [Test]
        public void NestedKeyResolvesToItsDeclaringType() =>
            Assert.That(new ViewModel(typeof(Item.Key)).ProvideValue(null), Is.SameAs(Store.Get<Item>()));
    }
}
