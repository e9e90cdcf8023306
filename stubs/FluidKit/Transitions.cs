// Stand-in for FluidKit's page transitions, written from SollaZa's callers: the cube, flip
// and slide transitions and the direction they turn or slide in. Each transition keeps its
// direction as a WPF dependency property, so XAML can set and bind it.
using System.Windows;

namespace FluidKit.Controls
{
    public enum Direction
    {
        LeftToRight,
        RightToLeft,
        TopToBottom,
        BottomToTop
    }

    /// <summary>The base of the transitions.</summary>
    public abstract class Transition : DependencyObject { }

    /// <summary>A transition that turns the old page away, in the direction of Rotation.</summary>
    public abstract class RotationTransition : Transition
    {
        public static readonly DependencyProperty RotationProperty =
            DependencyProperty.Register("Rotation", typeof(Direction), typeof(RotationTransition), new PropertyMetadata(Direction.RightToLeft));

        public Direction Rotation
        {
            get { return (Direction)GetValue(RotationProperty); }
            set { SetValue(RotationProperty, value); }
        }
    }

    public class CubeTransition : RotationTransition { }

    public class FlipTransition : RotationTransition { }

    public class SlideTransition : Transition
    {
        public static readonly DependencyProperty DirectionProperty =
            DependencyProperty.Register("Direction", typeof(Direction), typeof(SlideTransition), new PropertyMetadata(Direction.RightToLeft));

        public Direction Direction
        {
            get { return (Direction)GetValue(DirectionProperty); }
            set { SetValue(DirectionProperty, value); }
        }
    }
}
