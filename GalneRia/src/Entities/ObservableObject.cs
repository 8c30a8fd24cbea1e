/*
 * Property-change notification base that raises PropertyChanging before a backing field changes
 * and PropertyChanged after it. Set is the entry point for setters and takes either a lambda
 * naming the property or the name as a string. Set does nothing when EqualityComparer<T>.Default
 * finds the new value equal to the old one. The lambda forms read the member name from the
 * expression body.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Linq.Expressions;
using System.Timers;
using FluentValidation;
using FluentValidation.Results;
using System;
using System.ComponentModel;
using GalneRia.Validation;

namespace GalneRia.Entities
{
    public class ObservableObject : INotifyPropertyChanged, INotifyPropertyChanging
    {
        public virtual event PropertyChangedEventHandler PropertyChanged;
        public virtual event PropertyChangingEventHandler PropertyChanging;

        protected PropertyChangedEventHandler PropertyChangedHandler
        {
            get { return PropertyChanged; }
        }

        protected PropertyChangingEventHandler PropertyChangingHandler
        {
            get { return PropertyChanging; }
        }

        protected virtual void RaisePropertyChanged(string propertyName = null)
        {
            // The delegate is copied to a local before the null check, so a handler removed
            // between the check and the call cannot make the call hit null.
            var propertyChanged = PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> propertyExpression)
        {
            if (propertyExpression == null) { return; }

            // Expects a body that accesses a property, such as () => Name. Any other body makes
            // the cast yield null, and reading Member then fails once a handler is attached.
            var memberExpression = propertyExpression.Body as MemberExpression;
            var propertyChanged = PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(memberExpression.Member.Name));
            }
        }

        protected virtual void RaisePropertyChanging(string propertyName)
        {
        // Rejects null or empty names, so the string overload of Set cannot be used with them even
        // though RaisePropertyChanged accepts null.
        if (string.IsNullOrEmpty(propertyName)) { throw new NotSupportedException("Raising the PropertyChanging event with an empty string or null is not supported in the Windows 8 Developer Preview"); }

            var propertyChanging = PropertyChanging;
            if (propertyChanging != null)
            {
                propertyChanging(this, new PropertyChangingEventArgs(propertyName));
            }
        }

        protected virtual void RaisePropertyChanging<T>(Expression<Func<T>> propertyExpression)
        {
            var propertyChanging = PropertyChanging;
            if (propertyChanging != null)
            {
                // The expression is inspected only when a handler is attached.
                var memberExpression = propertyExpression.Body as MemberExpression;
                propertyChanging(this, new PropertyChangingEventArgs(memberExpression.Member.Name));
            }
        }

        protected void Set<T>(Expression<Func<T>> propertyExpression, ref T field, T newValue)
        {
            // Example: setting a string field from "a" to "a" returns here with no events. Setting
            // it to "b" raises PropertyChanging while the field still holds "a", then
            // PropertyChanged once it holds "b".
            if (EqualityComparer<T>.Default.Equals(field, newValue))
            {
                return;
            }

            RaisePropertyChanging(propertyExpression);
            field = newValue;
            RaisePropertyChanged(propertyExpression);
        }

        protected void Set<T>(string propertyName, ref T field, T newValue)
        {
            if (EqualityComparer<T>.Default.Equals(field, newValue)) {
             return;
            }
            RaisePropertyChanging(propertyName);
            field = newValue;
            RaisePropertyChanged(propertyName);
        }

        /// <summary>
        /// Conditional on DEBUG, so calls to it are removed from release builds. In debug builds it
        /// throws ArgumentException when a non-empty name matches no public property on the runtime
        /// type.
        /// </summary>
        [Conditional("DEBUG")]
        [DebuggerStepThrough]
        private void VerifyPropertyName(string propertyName)
        {
            // Verify that the property name matches a real,
            // public, instance property on this object.
            Type type = this.GetType();
            if (!String.IsNullOrEmpty(propertyName) && (type.GetProperties().Where(p => p.Name == propertyName).FirstOrDefault() == null))
            {
                throw new ArgumentException("Property not found",propertyName);
            }
        }
    }
}
