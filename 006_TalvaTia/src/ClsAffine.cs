/*
 * Builds a 3D affine transform in the 4x4 matrix ff and applies it to ClsXYZ points taken as row
 * vectors, so row 3 holds the translation. Each scale, translate or rotate call right-multiplies
 * ff, so Cvt applies the transforms in the order they were called. Rotate and translate calls copy
 * ff into ft first, because each new column is built from the old columns.
 */
using System;

using TalvaTia.Fig;

// **** 座標変換クラスです ****
namespace TalvaTia{
public class ClsAffine{

    double [,] ff=new double [4,4];
    double [,] ft=new double [4,4];
	public double AngleX=0;
	public double AngleY=0;
	public double AngleZ=0;

	public ClsAffine () { Init(); }
	public void Init() {
		for (int i=0;i<4;i++){
			for (int j=0;j<4;j++){ ff[i,j]=0;}
		}
		ff[0,0]=1;ff[1,1]=1;
		ff[2,2]=1;ff[3,3]=1;
        AngleX = 0;
        AngleY = 0;
        AngleZ = 0;
    }

	public void Set(ClsAffine obj){
		for (int i=0;i<4;i++){
			for(int j=0;j<4;j++){ff[i,j]=obj.ff[i,j];ft[i,j]=obj.ft[i,j];}
		}
		AngleX=obj.AngleX;AngleY=obj.AngleY;AngleZ=obj.AngleZ;
    }

	void Copyff2ft(){
		for(int i=0;i<4;i++){
			for(int j=0;j<4;j++){ft[i,j]=ff[i,j];}
		}
	}

	public void SetScale(double sc){ // 倍率のみを扱い移動はしない．

		for(int i=0;i<4;i++){
			// Scales columns 0–2, so a translation already in row 3 is scaled too: translate by
			// (1,0,0) then scale by 2, and the origin maps to (2,0,0).
			ff[i,0]*=sc;ff[i,1]*=sc;ff[i,2]*=sc;ff[i,3]*=1;
		}
	}
	public void SetScale(ClsXYZ sc){ // 倍率のみを扱い移動はしない．

		for(int i=0;i<4;i++){
			ff[i,0]*=sc.x;ff[i,1]*=sc.y;
			ff[i,2]*=sc.z;ff[i,3]*=1;
		}
	}

	public void SetScale(double xs,double ys,double zs){ // 倍率のみを扱い移動はしない．

		for(int i=0;i<4;i++){
			ff[i,0]*=xs;ff[i,1]*=ys;
			ff[i,2]*=zs;ff[i,3]*=1;
		}
	}

	public void SetPararell(ClsXYZ mv){
		Copyff2ft();
		for(int i=0;i<4;i++){
			// Column 3 stays (0,0,0,1), so only row 3 moves; from identity, mv (1,2,3) makes Cvt
			// map the origin to (1,2,3).
			ff[i,0]=ft[i,0]+ft[i,3]*mv.x;
			ff[i,1]=ft[i,1]+ft[i,3]*mv.y;
			ff[i,2]=ft[i,2]+ft[i,3]*mv.z;
			ff[i,3]=ft[i,3];
		}
	}
	public void SetRotateX(double th){
		Copyff2ft();
		double c=Math.Cos(th), s=Math.Sin(th);
		for(int i=0;i<4;i++){
			ff[i,0]=ft[i,0];
			ff[i,1]=ft[i,1]*c-ft[i,2]*s;
			ff[i,2]=ft[i,1]*s+ft[i,2]*c;
			ff[i,3]=ft[i,3];
			} AngleX=th;
    }
	public void SetRotateY(double th){
		Copyff2ft();
		double c=Math.Cos(th),s=Math.Sin(th);
		for(int i=0;i<4;i++){
			ff[i,0]= ft[i,0]*c+ft[i,2]*s;
			ff[i,1]= ft[i,1];
			ff[i,2]=-ft[i,0]*s+ft[i,2]*c;
			ff[i,3]=ft[i,3];
		} AngleY = th;
    }
	/// <summary>
	/// Same as SetRotateY except the signs of the sine terms, so it rotates the opposite way.
	/// </summary>
	public void SetRotateYn(double th){ // ロボットの回転方向に設定　
		Copyff2ft();
		double c=Math.Cos(th),s=Math.Sin(th);
		for(int i=0;i<4;i++){
			ff[i,0]=ft[i,0]*c-ft[i,2]*s;
			ff[i,1]=ft[i,1];
			ff[i,2]=ft[i,0]*s+ft[i,2]*c; // ロボットの回転向きに合わせて反転方向に変更（－＞＋）
			ff[i,3]=ft[i,3];
		} AngleY = th;
    }
	public void SetRotateZ(double th){
		Copyff2ft();
		double c=Math.Cos(th), s=Math.Sin(th);
		for(int i=0;i<4;i++){
			ff[i,0]=ft[i,0]*c-ft[i,1]*s;
			ff[i,1]=ft[i,0]*s+ft[i,1]*c;
			ff[i,2]=ft[i,2];
			ff[i,3]=ft[i,3];
		} AngleZ = th;
    }

	/// <summary>
	/// Multiplies [x,y,z,1] by ff and drops the fourth result, which stays 1 because no setter
	/// changes column 3.
	/// </summary>
	public ClsXYZ Cvt (ClsXYZ pp){
		ClsXYZ xyz = new ClsXYZ ();
		xyz.x=pp.x*ff[0,0]+pp.y*ff[1,0]+pp.z*ff[2,0]+ff[3,0];
		xyz.y=pp.x*ff[0,1]+pp.y*ff[1,1]+pp.z*ff[2,1]+ff[3,1];
		xyz.z=pp.x*ff[0,2]+pp.y*ff[1,2]+pp.z*ff[2,2]+ff[3,2];
		return xyz;
    }
    public ClsXYZ CvtT(ClsXYZ pp) // 逆行列を掛けてもとに戻す．
    {
        ClsXYZ xyz = new ClsXYZ ();
		// Uses the transpose of ff's 3x3 part, which undoes a rotation-only matrix; the ff[0..2,3]
		// terms stay 0 under every setter here.
		xyz.x= pp.x*ff[0,0] + pp.y*ff[0,1] + pp.z*ff[0,2] + ff[0,3];
		xyz.y= pp.x*ff[1,0] + pp.y*ff[1,1] + pp.z*ff[1,2] + ff[1,3];
		xyz.z= pp.x*ff[2,0] + pp.y*ff[2,1] + pp.z*ff[2,2] + ff[2,3];
		return xyz;
    }
    // データの文字列出力
    public string toString()
    {
        string str="";
        for(int i=0;i<4;i++){
            for(int j=0;j<4;j++){
                // Three decimals and a trailing comma per value, so identity row 0 prints as
                // 1.000,0.000,0.000,0.000, followed by a newline.
                str+=ff[i,j].ToString("0.000")+",";
            }
            str+="\n";
        }
        return str;
    }
}
}
