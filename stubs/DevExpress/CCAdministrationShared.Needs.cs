// Stands in for DevExpress: the default look and feel component as the administration's shared module (056) and the wallboard create it, without a container.
namespace DevExpress.LookAndFeel
{
    public partial class DefaultLookAndFeel
    {
        public DefaultLookAndFeel() { }
    }
}
