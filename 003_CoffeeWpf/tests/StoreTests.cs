/*
 * Checks the static Store's per-type instances: Get builds an Item once and ignores the arguments
 * of later calls, Set swaps in a given instance, and Remove drops it so the next Get builds anew.
 */
using NUnit.Framework;

namespace Coffee.Wpf.Tests {
    public class StoreTests {
        /// <summary>
        /// Store is shared by every test, so each test ends by dropping its Item.
        /// </summary>
        [TearDown]
        public void Clear() => Store.Remove<Item>();

        [Test]
        public void GetBuildsOnceWithTheFirstArgs() {
            var first = Store.Get<Item>("first");
            var second = Store.Get<Item>("second");
            Assert.That(second, Is.SameAs(first));
            Assert.That(second.Name, Is.EqualTo("first"));
        }

        [Test]
        public void SetReplaces() {
            Store.Get<Item>();
            var item = new Item();
            Store.Set(item);
            Assert.That(Store.Get<Item>(), Is.SameAs(item));
        }

        [Test]
        public void RemoveMakesTheNextGetBuildAnew() {
            var first = Store.Get<Item>();
            Store.Remove<Item>();
            Assert.That(Store.Get<Item>(), Is.Not.SameAs(first));
        }
    }
}
