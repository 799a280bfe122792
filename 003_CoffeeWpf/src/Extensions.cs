/*
 * Lets a System.Action run synchronously on a Dispatcher's thread through Invoke with an empty
 * argument list.
 */
using System;
using System.Windows.Threading;

namespace Coffee.Wpf {
    public static class Extensions {
        public static void Invoke(this Dispatcher dispatcher, Action action) {
            dispatcher.Invoke(action, new object[0]);
        }
    }
}
