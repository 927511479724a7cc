/*
 * Holds the choices for how NC coordinate digits are shown: ten labels whose list positions match
 * the SwNcKeta constants and the NcKeta codes. SwNcKeta is the current choice and Init sets it to
 * 3.
 */
using System.Collections;

// **** NC_X座標表示桁数設定クラスです ****
namespace TalvaTia{
public class ClsNcKeta{
	public const int SwNcKeta0=0;	//小数点以下0桁
	public const int SwNcKeta1=1;	//小数点以下1桁
	public const int SwNcKeta2=2;	//小数点以下2桁
	public const int SwNcKeta3=3;	//小数点以下3桁
	public const int SwNcKeta4=4;	//小数点以下4桁
	public const int SwNcKeta5=5;	//小数点以下5桁
	public const int SwNcKeta6=6;	//小数点以下6桁
	public const int SwNcKeta7=7;	//小数点なしx10
	public const int SwNcKeta8=8;	//小数点なしx100
	public const int SwNcKeta9=9;	//小数点なしx1000

    public ArrayList strKetaList= new ArrayList();
    /// <summary>
    /// Only indexes 0–9 are filled, each holding its own index.
    /// </summary>
    public int [] NcKeta=new int [12];	// 桁数
    public int SwNcKeta=3;

	public ClsNcKeta () {
        Init();
    }
	public void Init () {
		SwNcKeta=3;
        KetatListInit();
	}
	public void KetatListInit () {
		// Cleared first so that calling Init again does not append duplicate labels.
		strKetaList.Clear();
		strKetaList.Add("小数点以下0桁(   0.          )");	NcKeta[0]=0;
		strKetaList.Add("小数点以下1桁(   0.1         )");	NcKeta[1]=1;
		strKetaList.Add("小数点以下2桁(   0.12        )");	NcKeta[2]=2;
		strKetaList.Add("小数点以下3桁(   0.123       )");	NcKeta[3]=3;
		strKetaList.Add("小数点以下4桁(   0.1234      )");	NcKeta[4]=4;
		strKetaList.Add("小数点以下5桁(   0.12345     )");	NcKeta[5]=5;
		strKetaList.Add("小数点以下6桁(   0.123456    )");	NcKeta[6]=6;
		strKetaList.Add("小数点なしx10(   0.1  ->1.   )");	NcKeta[7]=7;
		strKetaList.Add("小数点なしx100(  0.12 ->12.  )");	NcKeta[8]=8;
		strKetaList.Add("小数点なしx1000( 0.123->123. )");	NcKeta[9]=9;
	}
    
    // X,Y,Z座標値の小数点表示
    public bool GetChkTen(int Keta){
        bool bSts = false;
        // Codes 0–6 print a decimal point; 7 and above, the scaled x10, x100 and x1000 forms,
        // return false.
        if(Keta < 7)bSts = true;
        return bSts;
    }
    
}
}
