/*
 * A process-wide registry holding at most one instance per exact type. Get returns the stored
 * instance, or creates one through Activator and stores it. Set adds or replaces the entry, and
 * Remove drops it.
 */
using System;
using System.Collections.Generic;

namespace Coffee.Wpf {
    public static class Store {
        public static readonly Dictionary<Type,object> Container = new Dictionary<Type, object>();

        public static TItem Get<TItem>(params object[] args) where TItem : class {
            var type = typeof(TItem);
            if (Container.ContainsKey(type))
                return (TItem) Container[type];
            else {
                // The arguments only matter on the first Get for a type; later calls return the
                // stored instance and ignore them.
                var instance = (TItem) Activator.CreateInstance(type, args);
                Container.Add(type, instance);
                return instance;
            }
        }

        public static void Set<TItem>(TItem value) where TItem : class {
            var type = typeof(TItem);
            if (!Container.ContainsKey(type)) Container.Add(type, value);
            else Container[type] = value;
        }

        public static bool Remove<TItem>() where TItem : class {
            var type = typeof(TItem);
            return Container.Remove(type);
        }
    }
}
