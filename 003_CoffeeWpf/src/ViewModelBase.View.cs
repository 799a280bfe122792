using System.Linq;
using System.Windows;

namespace Coffee.Wpf {
    public partial class ViewModelBase {
        /// <summary>
        /// The open window of the running application whose DataContext is the view model, or
        /// null when there is none.
        /// </summary>
        private static Window FindView<T>(T viewModel) where T : class =>
            Application.Current?.Windows.OfType<Window>().FirstOrDefault(w => w.DataContext == viewModel);
    }
}
