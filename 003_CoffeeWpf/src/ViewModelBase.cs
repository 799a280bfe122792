/*
 * Gives a view model access to its window. CurrentView finds that window through FindView,
 * CreateView makes child windows centered over it, and Close shuts it on its dispatcher thread and
 * then drops this instance from Store.
 */
using System;
using System.Windows;

namespace Coffee.Wpf {
    public partial class ViewModelBase {
        public Window CurrentView => FindView<ViewModelBase>(this);

        public void InvokeView(Action action) => CurrentView?.Dispatcher.Invoke(action, new object[0]);

        public Window CreateView<T>() where T : Window {
            var type = typeof(T);
            var view = (Window) Activator.CreateInstance(type);
            view.Owner = CurrentView;
            view.WindowStartupLocation = WindowStartupLocation.CenterOwner;
            return view;
        }

        public void Close() {
            if (CurrentView == null) return;
            if (!CurrentView.Dispatcher.CheckAccess()) InvokeView(CurrentView.Close);
            else CurrentView.Close();
            var type = GetType();
            // Removes by runtime type, which matches the Store key only when Get or Set was called
            // with this exact type.
            Store.Container.Remove(type);
        }
    }
}
