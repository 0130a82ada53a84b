/*
 * Gives the modules' tool strips data binding and a flat look. The status label implements
 * IBindableComponent. Adding a binding to its DataBindings hooks the data source's
 * PropertyChanged. The source value is then pushed into the label's property at once and after
 * each change of the bound member, marshalled through the owning strip when the caller is off that
 * strip's thread. The two renderers replace the professional background with a flat fill in the
 * strip's BackColor and draw no border.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Galtarix.UnattendedModules
{
    /// <summary>
    /// A status label that takes data bindings, so its text can follow ApplicationState.Status: each
    /// binding's property follows its data source's PropertyChanged, on the strip's thread.
    /// </summary>
    public class ToolStripStatusLabel : System.Windows.Forms.ToolStripStatusLabel, IBindableComponent
    {
        private ControlBindingsCollection m_dataBindings;
        private BindingContext m_bindingContext;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ControlBindingsCollection DataBindings
        {
            get
            {
                if (m_dataBindings == null)
                {
                    m_dataBindings = new ControlBindingsCollection(this);
                    // Hooked when the collection is first created, so every binding added later
                    // goes through OnBindingsChanged.
                    m_dataBindings.CollectionChanged += OnBindingsChanged;
                }
                return m_dataBindings;
            }
        }

        private void OnBindingsChanged(object sender, CollectionChangeEventArgs e)
        {
            // Only added bindings whose source implements INotifyPropertyChanged are followed;
            // removals and other sources are not handled here.
            if (e.Action == CollectionChangeAction.Add && e.Element is Binding binding && binding.DataSource is INotifyPropertyChanged source)
            {
                source.PropertyChanged += (s, args) =>
                {
                    // Each handler compares against its own binding's field, so a change to
                    // another property of the same source leaves this binding alone.
                    if (args.PropertyName == binding.BindingMemberInfo.BindingField)
                        Push(binding);
                };
                // Pushes once right away, so the label shows the current value before any change
                // is raised.
                Push(binding);
            }
        }

        private void Push(Binding binding)
        {
            object value = TypeDescriptor.GetProperties(binding.DataSource)[binding.BindingMemberInfo.BindingField].GetValue(binding.DataSource);
            PropertyDescriptor property = TypeDescriptor.GetProperties(this)[binding.PropertyName];
            ToolStrip strip = Owner;
            // With no owner strip yet, the value is set directly. Off the strip's thread, it is
            // posted with BeginInvoke, and it is dropped if the strip has no handle.
            if (strip != null && strip.InvokeRequired)
            {
                if (strip.IsHandleCreated)
                    strip.BeginInvoke(new System.Action(() => property.SetValue(this, value)));
            }
            else
            {
                property.SetValue(this, value);
            }
        }

        [Browsable(false)]
        public BindingContext BindingContext
        {
            // Created on first read and kept for later reads.
            get => m_bindingContext ?? (m_bindingContext = new BindingContext());
            set => m_bindingContext = value;
        }
    }

    /// <summary>Menu renderer that keeps the theme's menu colours (no gradient, no border).</summary>
    public class CustomToolStripRender : ToolStripProfessionalRenderer
    {
        public CustomToolStripRender()
        {
            RoundedEdges = false;
        }

        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {
        }

        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            // Fills only the affected bounds with the strip's BackColor, so the colour set on the
            // strip is what shows.
            using (var brush = new System.Drawing.SolidBrush(e.ToolStrip.BackColor))
                e.Graphics.FillRectangle(brush, e.AffectedBounds);
        }
    }

    /// <summary>Status strip renderer that paints the strip in its back colour, without a border.</summary>
    public class CustomStatusStripRenderer : ToolStripProfessionalRenderer
    {
        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {
        }

        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            using (var brush = new System.Drawing.SolidBrush(e.ToolStrip.BackColor))
                e.Graphics.FillRectangle(brush, e.AffectedBounds);
        }
    }
}
