/*
 * Lists four video result codes. VideoResultNone is zero, so a default value reads as None.
 */
namespace CLMGRLib
{
    public enum VIDEORESULT
    {
        VideoResultNone = 0,
        VideoResultOK = 1,
        VideoResultFailed = 2,
        VideoResultDeny = 3
    }
}
