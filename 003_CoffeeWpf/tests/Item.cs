/*
 * Stored test type, built with or without a name; Key nests inside.
 */
namespace Coffee.Wpf.Tests {
    public class Item {
        public class Key { }

        public string Name { get; }

        public Item() { }

        public Item(string name) { Name = name; }
    }
}
