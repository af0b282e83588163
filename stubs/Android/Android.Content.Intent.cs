// Stand-in for the Android host: an Intent, here only carried as a value.
namespace Android.Content
{
    public class Intent : Java.Lang.Object { }
}
