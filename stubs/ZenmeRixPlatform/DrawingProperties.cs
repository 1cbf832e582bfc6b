// Stand-in for more of the vendor platform's drawing values under the adornments of the plug-in
// core (001) and its designer components (012): named number and point properties of an
// adornment (a point property that moves by steps, for animations) and the corner a selection bar
// is drawn at.
namespace DevExpress.ZenmeRix.Platform.Drawing
{
    public enum CornerDirection { TopLeft, TopRight, BottomLeft, BottomRight }

    public class DoubleProperty : DevExpress.ZenmeRix.Property
    {
        public DoubleProperty(double value)
        {
            Value = value;
        }

        public double Value { get; set; }

        public override object ObjValue
        {
            get { return Value; }
            set { Value = (double)value; }
        }
    }

    public class PointProperty : DevExpress.ZenmeRix.Property
    {
        public PointProperty(Point value)
        {
            Value = value;
        }

        public Point Value { get; set; }

        public override object ObjValue
        {
            get { return Value; }
            set { Value = (Point)value; }
        }
    }

    /// <summary>A point property that can be moved by a step on each axis.</summary>
    public class ConvertablePointProperty : PointProperty
    {
        public ConvertablePointProperty(Point value)
            : base(value)
        {
        }

        public void ChangeCoordinates(double stepX, double stepY)
        {
            Value = new Point(Value.X + stepX, Value.Y + stepY);
        }
    }
}
