-- Makes QuartzDB_直方.mdb, the SQLite file that stands in for the program's Access (Jet) database:
--   sqlite3 QuartzDB_直方.mdb < QuartzDB_直方.sql
-- Table 鉱物ＤＢ with the columns Make_Cristal reads. Yes/No columns are BOOLEAN (read back as True/False);
-- names compare without regard to case, as Jet's do. In ｂ ｃ "-" means the same as ａ; in α β γ it means 90 (γ 120
-- for trigonal and hexagonal classes). 希産度: 1 common to 4 rare. Cell constants in Å and degrees.
CREATE TABLE 鉱物ＤＢ (
  英名 TEXT COLLATE NOCASE,
  和名 TEXT COLLATE NOCASE,
  ひらがな TEXT COLLATE NOCASE,
  化学式 TEXT COLLATE NOCASE,
  結晶系_等軸 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_正方 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_六方 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_三方 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_直方 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_単斜 BOOLEAN NOT NULL DEFAULT 0,
  結晶系_三斜 BOOLEAN NOT NULL DEFAULT 0,
  希産度 INTEGER,
  詳細結晶系 TEXT,
  ａ TEXT,
  ｂ TEXT,
  ｃ TEXT,
  α TEXT,
  β TEXT,
  γ TEXT,
  [クラス_23] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-4] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-6] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_3] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_mm2] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_1] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_m3] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_4] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_6] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-3] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_222] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_2] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-1] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-43m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_4/m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_6/m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_3m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_2/m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_432] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-42m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-6m2] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_32] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_m3m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_4mm] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_6mm] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_-3m] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_422] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_622] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_4/mmm] BOOLEAN NOT NULL DEFAULT 0,
  [クラス_6/mmm] BOOLEAN NOT NULL DEFAULT 0
);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_三方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_32]) VALUES ('Quartz','石英','せきえい','SiO2',1,1,'32','4.913','-','5.405','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_等軸,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_m3]) VALUES ('Pyrite','黄鉄鉱','おうてっこう','FeS2',1,1,'m3','5.418','-','-','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_等軸,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_m3m]) VALUES ('Halite','岩塩','がんえん','NaCl',1,2,'m3m','5.640','-','-','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_等軸,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_m3m]) VALUES ('Fluorite','蛍石','ほたるいし','CaF2',1,1,'m3m','5.463','-','-','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_等軸,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_-43m]) VALUES ('Sphalerite','閃亜鉛鉱','せんあえんこう','ZnS',1,2,'-43m','5.409','-','-','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_三方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_-3m]) VALUES ('Calcite','方解石','ほうかいせき','CaCO3',1,1,'-3m','4.990','-','17.061','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_三方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_-3m]) VALUES ('Corundum','コランダム','こらんだむ','Al2O3',1,3,'-3m','4.759','-','12.991','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_三方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_3m]) VALUES ('Schorl','鉄電気石','てつでんきせき','NaFe3Al6(Si6O18)(BO3)3(OH)4',1,2,'3m','15.99','-','7.19','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_正方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_4/mmm]) VALUES ('Zircon','ジルコン','じるこん','ZrSiO4',1,3,'4/mmm','6.604','-','5.979','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_正方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_-42m]) VALUES ('Chalcopyrite','黄銅鉱','おうどうこう','CuFeS2',1,2,'-42m','5.289','-','10.423','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_六方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_6/mmm]) VALUES ('Beryl','緑柱石','りょくちゅうせき','Be3Al2Si6O18',1,3,'6/mmm','9.21','-','9.19','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_六方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_6/m]) VALUES ('Fluorapatite','フッ素燐灰石','ふっそりんかいせき','Ca5(PO4)3F',1,2,'6/m','9.367','-','6.884','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_直方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ) VALUES ('Topaz','トパーズ','とぱーず','Al2SiO4(F,OH)2',1,3,'mmm','4.65','8.80','8.39','-','-','-');
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_直方,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_mm2]) VALUES ('Hemimorphite','異極鉱','いきょくこう','Zn4Si2O7(OH)2・H2O',1,4,'mm2','8.37','10.73','5.12','-','-','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_単斜,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_2/m]) VALUES ('Orthoclase','正長石','せいちょうせき','KAlSi3O8',1,1,'2/m','8.56','12.96','7.21','-','116.0','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_単斜,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_2/m]) VALUES ('Gypsum','石膏','せっこう','CaSO4・2H2O',1,1,'2/m','6.28','15.20','5.68','-','114.1','-',1);
INSERT INTO 鉱物ＤＢ (英名,和名,ひらがな,化学式,結晶系_三斜,希産度,詳細結晶系,ａ,ｂ,ｃ,α,β,γ,[クラス_-1]) VALUES ('Albite','曹長石','そうちょうせき','NaAlSi3O8',1,1,'-1','8.14','12.79','7.16','94.3','116.6','87.7',1);
