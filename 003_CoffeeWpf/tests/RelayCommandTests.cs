/*
 * Checks RelayCommand and RelayCommand<T> through Execute and CanExecute: Execute runs the given
 * action, passing the parameter in the generic form, and CanExecute is true when no predicate is
 * given and otherwise is the predicate's answer.
 */
using Coffee.Wpf.Command;
using NUnit.Framework;

namespace Coffee.Wpf.Tests {
    public class RelayCommandTests {
        [Test]
        public void ExecuteRunsTheAction() {
            var ran = false;
            new RelayCommand(() => ran = true).Execute(null);
            Assert.That(ran, Is.True);
        }

        [Test]
        public void CanExecuteWithoutPredicateIsTrue() =>
            Assert.That(new RelayCommand(() => { }).CanExecute(null), Is.True);

        [Test]
        public void CanExecuteIsThePredicatesAnswer() =>
            Assert.That(new RelayCommand(() => { }, () => false).CanExecute(null), Is.False);
    }

    public class GenericRelayCommandTests {
        [Test]
        public void ExecutePassesTheParameter() {
            string got = null;
            new RelayCommand<string>(p => got = p).Execute("a");
            Assert.That(got, Is.EqualTo("a"));
        }

        [Test]
        public void CanExecuteWithoutPredicateIsTrue() =>
            Assert.That(new RelayCommand<string>(p => { }).CanExecute("a"), Is.True);

        [Test]
        public void CanExecuteAsksThePredicateWithTheParameter() {
            var command = new RelayCommand<string>(p => { }, p => p == "yes");
            Assert.That(command.CanExecute("yes"), Is.True);
            Assert.That(command.CanExecute("no"), Is.False);
        }

        [Test]
        public void NullCanExecuteOnlyWhereTheValueTypeIsNullable() {
            // A null parameter cannot be an int, so CanExecute answers false here although this
            // predicate would return true.
            Assert.That(new RelayCommand<int>(p => { }, p => true).CanExecute(null), Is.False);
            // For int? null is a valid value, so CanExecute gives the predicate's answer, which is
            // true for null.
            Assert.That(new RelayCommand<int?>(p => { }, p => p == null).CanExecute(null), Is.True);
        }
    }
}
