// Stand-in for PropertyGridEx, the extended PropertyGrid library (CustomProperty, CustomPropertyGridClass):
// a collection of named rows that a plain System.Windows.Forms.PropertyGrid shows through ICustomTypeDescriptor.
using System;
using System.Collections;
using System.ComponentModel;

namespace PropertyGridEx
{
    /// <summary>One grid row: name, value, category and description.</summary>
    public class CustomProperty
    {
        public string Name { get; set; }
        public object Value { get; set; }
        public bool IsReadOnly { get; set; }
        public bool Visible { get; set; }
        public string Category { get; set; }
        public string Description { get; set; }

        public CustomProperty(string sName, object value, bool bReadOnly, bool bVisible, string sCategory, string sDescription)
        {
            Name = sName; Value = value; IsReadOnly = bReadOnly; Visible = bVisible; Category = sCategory; Description = sDescription;
        }
    }

    /// <summary>The rows of one grid; set it as a PropertyGrid's SelectedObject. Names are the row keys.</summary>
    public class CustomPropertyGridClass : CollectionBase, ICustomTypeDescriptor
    {
        public void Add(CustomProperty p_objProperty) { List.Add(p_objProperty); }

        /// <summary>True when a row of the same name and category is held already.</summary>
        public bool Contains(CustomProperty p_objProperty)
        {
            foreach (CustomProperty l_objProperty in List)
                if (l_objProperty.Name == p_objProperty.Name && l_objProperty.Category == p_objProperty.Category) return true;
            return false;
        }

        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
        {
            ArrayList l_arrDescriptors = new ArrayList();
            foreach (CustomProperty l_objProperty in List)
                if (l_objProperty.Visible && !Contains(l_arrDescriptors, l_objProperty.Category + "." + l_objProperty.Name))
                    l_arrDescriptors.Add(new CustomPropertyDescriptor(l_objProperty));
            return new PropertyDescriptorCollection((PropertyDescriptor[])l_arrDescriptors.ToArray(typeof(PropertyDescriptor)));
        }

        private static bool Contains(ArrayList p_arrDescriptors, string p_strName)
        {
            foreach (PropertyDescriptor l_objDescriptor in p_arrDescriptors)
                if (l_objDescriptor.Name == p_strName) return true;
            return false;
        }

        public PropertyDescriptorCollection GetProperties() { return GetProperties(null); }
        public AttributeCollection GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
        public string GetClassName() { return TypeDescriptor.GetClassName(this, true); }
        public string GetComponentName() { return TypeDescriptor.GetComponentName(this, true); }
        public TypeConverter GetConverter() { return TypeDescriptor.GetConverter(this, true); }
        public EventDescriptor GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(this, true); }
        public PropertyDescriptor GetDefaultProperty() { return null; }
        public object GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(this, editorBaseType, true); }
        public EventDescriptorCollection GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(this, attributes, true); }
        public EventDescriptorCollection GetEvents() { return TypeDescriptor.GetEvents(this, true); }
        public object GetPropertyOwner(PropertyDescriptor pd) { return this; }

        private class CustomPropertyDescriptor : PropertyDescriptor
        {
            private readonly CustomProperty m_objProperty;

            internal CustomPropertyDescriptor(CustomProperty p_objProperty)
                : base(p_objProperty.Category + "." + p_objProperty.Name, new Attribute[] { new CategoryAttribute(p_objProperty.Category), new DescriptionAttribute(p_objProperty.Description) })
            {
                m_objProperty = p_objProperty;
            }

            public override string DisplayName { get { return m_objProperty.Name; } }
            public override Type ComponentType { get { return typeof(CustomPropertyGridClass); } }
            public override bool IsReadOnly { get { return m_objProperty.IsReadOnly; } }
            public override Type PropertyType { get { return m_objProperty.Value == null ? typeof(string) : m_objProperty.Value.GetType(); } }
            public override bool CanResetValue(object component) { return false; }
            public override object GetValue(object component) { return m_objProperty.Value; }
            public override void ResetValue(object component) { }
            public override void SetValue(object component, object value) { m_objProperty.Value = value; }
            public override bool ShouldSerializeValue(object component) { return false; }
        }
    }
}
