// Stand-in for the Android host: an activity, which is also a context.
using Android.Runtime;

namespace Android.App
{
    [Register ("android/app/Activity", DoNotGenerateAcw = true)]
    public class Activity : Android.Content.Context
    {
    }
}
