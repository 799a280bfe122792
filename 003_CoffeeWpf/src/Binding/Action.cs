/*
 * Turns a XAML event attribute into a call on the element's DataContext. The constructor takes a
 * method name, and ProvideValue returns a delegate that WPF attaches as the event handler.
 * ProvideValue picks a builder by whether the target property arrives as an EventInfo or as a
 * MethodInfo, and both builders bind a private proxy to this instance. The method name is looked
 * up only when the event fires, on the sender's current DataContext, so a missing method shows up
 * then rather than when the XAML loads.
 */
using System;
using System.Reflection;
using System.Windows;
using System.Windows.Markup;

namespace Coffee.Wpf.Binding {
    public class Action : MarkupExtension {
        private string ActionName { get; }

        public Action(string actionName) { ActionName = actionName; }

        public override object ProvideValue(IServiceProvider serviceProvider) {
            var target = serviceProvider.GetService(typeof(IProvideValueTarget)) as IProvideValueTarget;
            if (target == null) {
                throw new InvalidOperationException("Can't retrieve IProvideValueTarget service");
            }

            var frameworkElement = target.TargetObject as FrameworkElement;
            if (frameworkElement == null) {
                throw new InvalidOperationException("This MarkupExtension can be used only on FrameworkElement");
            }

            Delegate proxyDelegate;
            // A MethodInfo target is handled as a method that adds a handler; an EventInfo target
            // is handled as an ordinary event.
            if (target.TargetProperty is MethodInfo) {
                proxyDelegate = CreateDelegateFromMethodInfo((MethodInfo)target.TargetProperty);
            } else if (target.TargetProperty is EventInfo) {
                proxyDelegate = CreateDelegateFromEventInfo((EventInfo)target.TargetProperty);
            } else {
                throw new InvalidOperationException("Action markup extension can only be used on a events");
            }

            return proxyDelegate;
        }

        private Delegate CreateDelegateFromEventInfo(EventInfo targetEventInfo) {
            var handlerType = targetEventInfo.EventHandlerType;
            // Looked up by name, so renaming EventHandlerProxy breaks every binding. Binding it to
            // a narrower handler type such as RoutedEventHandler relies on parameter
            // contravariance, which a struct argument such as DependencyPropertyChangedEventArgs
            // lacks: that handler binds to StructEventHandlerProxy made for the struct.
            var eventArgsType = handlerType.GetMethod("Invoke").GetParameters()[1].ParameterType;
            var eventHandlerProxyMethod = eventArgsType.IsValueType
                ? GetType().GetMethod("StructEventHandlerProxy", BindingFlags.NonPublic | BindingFlags.Instance).MakeGenericMethod(eventArgsType)
                : GetType().GetMethod("EventHandlerProxy", BindingFlags.NonPublic | BindingFlags.Instance);
            // Binding to this lets the proxy read this instance's ActionName each time the event
            // is raised.
            return Delegate.CreateDelegate(handlerType, this, eventHandlerProxyMethod);
        }

        /// <summary>
        /// The method must be shaped (target, handler). Its second parameter's type becomes the
        /// delegate type, and the delegate always wraps EventHandlerProxy.
        /// </summary>
        private Delegate CreateDelegateFromMethodInfo(MethodInfo targetPropertyMethodInfo) {
            var methodParameters = targetPropertyMethodInfo.GetParameters();
            if (methodParameters.Length != 2) {
                throw new InvalidOperationException("Action extension expects to have two parameters on event handler");
            }

            var handlerType = methodParameters[1].ParameterType; // get second param
            var eventHandlerProxyMethod = GetType().GetMethod("EventHandlerProxy", BindingFlags.NonPublic | BindingFlags.Instance);
            return Delegate.CreateDelegate(handlerType, this, eventHandlerProxyMethod);
        }

        /// <summary>
        /// Boxes the struct into object, so struct and class arguments share one dispatch path.
        /// </summary>
        private void StructEventHandlerProxy<TEventArgs>(object sender, TEventArgs eventArgs) where TEventArgs : struct {
            EventHandlerProxy(sender, eventArgs);
        }

        /// <summary>
        /// If the sender isn't a FrameworkElement, or its DataContext is null, the event does
        /// nothing.
        /// </summary>
        private void EventHandlerProxy(object sender, object eventArgs) {
            var frameworkElement = sender as FrameworkElement;
            var model = frameworkElement?.DataContext;
            if (model == null) return;
            // Type.GetMethod by name throws AmbiguousMatchException when the model has several
            // public overloads named ActionName.
            var methodInfo = model.GetType().GetMethod(ActionName, BindingFlags.Instance | BindingFlags.Public);
            if (methodInfo == null) {
                throw new InvalidOperationException(string.Format("Requested method '{0}' doesn't exist or is not accesible on type '{1}'.", ActionName, model.GetType()));
            }

            // The checks below use the runtime type. A parameter declared as RoutedEventArgs
            // accepts a MouseButtonEventArgs, while a KeyEventArgs parameter bound to Click
            // throws.
            var eventActualType = eventArgs.GetType();
            var methodParameters = methodInfo.GetParameters();
            if (methodParameters.Length != 0) {
                if (methodParameters.Length > 2) {
                    throw new InvalidOperationException(string.Format("Action {0} shouldn't have more than two parameters", ActionName));
                }

                if (methodParameters.Length == 2) {
                    // assume we're trying to hook with signature like void(*)(object, EventArgs)
                    if (!methodParameters[1].ParameterType.IsAssignableFrom(eventActualType)) {
                        throw new InvalidOperationException(string.Format("Action {0} expects parameter of type '{1}' which is not assignable from '{2}'", ActionName, methodParameters[1].ParameterType, eventActualType));
                    }

                    // Only the second parameter's type is checked. If the first parameter can't
                    // take the sender, Invoke throws ArgumentException.
                    methodInfo.Invoke(model, new object[] { sender, eventArgs });
                } else {
                    // assume we're trying to hook with signature like void(*)(EventArgs)
                    if (!methodParameters[0].ParameterType.IsAssignableFrom(eventActualType)) {
                        throw new InvalidOperationException(string.Format("Action {0} expects parameter of type '{1}' which is not assignable from '{2}'", ActionName, methodParameters[0].ParameterType, eventActualType));
                    }

                    methodInfo.Invoke(model, new object[] { eventArgs });
                }
            } else {
                // assume we're trying to hook with signature like void(*)()
                methodInfo.Invoke(model, null);
            }
        }
    }
}
