/*
 * Callback contracts for reporting a batch calculation's outcome: success passes the calculation
 * type and an Android Intent, and failure passes only a message string.
 */
namespace CommonFunction
{
    /// <summary>
    /// 批计算成功, 回主线程
    /// </summary>
    public interface IOnCalcualtionSuccess
    {
        void OnCalcualtionSuccess(CommonFunctions.CommonFunctions.CalculationType Type, Android.Content.Intent Data);
    }

    /// <summary>
    /// 批计算失败，回主线程
    /// </summary>
    public interface IOnCalculationFailed
    {
        void OnCalculationFailed(string ExceptionMessage);
    }
}
