// Stands in for Catel.Core (Catel.Data): ModelBase, SavableModelBase<T>, PropertyData, the validation
// result types; only the members the Evnorel models use.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace Catel.Data
{
    public class PropertyData
    {
        public PropertyData(string name, Type type, object defaultValue)
        {
            Name = name;
            Type = type;
            DefaultValue = defaultValue;
        }

        public string Name { get; private set; }
        public Type Type { get; private set; }
        public object DefaultValue { get; private set; }
    }

    public interface IFieldValidationResult { }

    public interface IBusinessRuleValidationResult { }

    public abstract class ValidationResult
    {
        public string Message { get; set; }
    }

    [Serializable]
    public abstract class ModelBase : INotifyPropertyChanged, ISerializable
    {
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>();

        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        protected ModelBase() { }

        protected ModelBase(SerializationInfo info, StreamingContext context)
        {
            foreach (SerializationEntry entry in info)
                _values[entry.Name] = entry.Value;
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            foreach (KeyValuePair<string, object> pair in _values)
                info.AddValue(pair.Key, pair.Value);
        }

        /// <summary>
        /// Only name, type and default value are kept in this stub: no handler runs on change and
        /// every value is serialized, unlike Catel, which calls the given handler and honours
        /// includeInSerialization.
        /// </summary>
        protected static PropertyData RegisterProperty(string name, Type type, object defaultValue = null,
            EventHandler<PropertyChangedEventArgs> propertyChangedEventHandler = null,
            bool includeInSerialization = true, bool includeInBackup = true, bool setParent = true)
        {
            return new PropertyData(name, type, defaultValue);
        }

        protected T GetValue<T>(PropertyData property)
        {
            object value;
            if (!_values.TryGetValue(property.Name, out value))
                value = property.DefaultValue;
            return value == null ? default(T) : (T)value;
        }

        protected void SetValue(PropertyData property, object value)
        {
            object old;
            if (_values.TryGetValue(property.Name, out old) && Equals(old, value))
                return;
            _values[property.Name] = value;
            RaisePropertyChanged(property.Name);
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Nothing in this stub ever calls these two methods, unlike Catel, which runs them when
        /// the model is validated.
        /// </summary>
        protected virtual void ValidateFields(List<IFieldValidationResult> validationResults) { }

        protected virtual void ValidateBusinessRules(List<IBusinessRuleValidationResult> validationResults) { }
    }

    [Serializable]
    public abstract class SavableModelBase<T> : ModelBase where T : class
    {
        protected SavableModelBase() { }

        protected SavableModelBase(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
