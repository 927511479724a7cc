/*
 * Holds a turning tool's insert width, nose radius and tip pitch; the getters return the stored
 * values unchanged, with radius and width used as compensation amounts.
 */
using System.Windows.Forms;

// 工具データ
namespace TalvaTia{
public class ClsTool
 {
    public double Tr = 0;    // インサート幅 e.g 2mm
    public double Rr = 0;    // ノーズ半径 e.g.  0.5mm
    public double Pt = 0;    // 刃先ピッチ

    public ClsTool()
    {
    }
    public void Init()
    {
        this.Tr = 0; this.Rr = 0; this.Pt = 0;
    }
    // 工具データ設定
    public void Set(double Trd,double Rrd,double Pit)
    {
        this.Tr = Trd; this.Rr = Rrd; this.Pt = Pit;
    }
    // 工具径補正量取得
    public double GetOffsetR()
    {
        return(this.Rr);
    }
    // 工具幅補正量取得
    public double GetOffsetT()
    {
        return(this.Tr);
    }
    // ピッチ取得
    public double GetPit()
    {
        return this.Pt;
    }
}
}
