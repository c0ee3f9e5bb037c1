-- The picture database that frmMain opens as ImagesDB.mdb beside the program.
-- category is 'BENTO', 'RAISU' or 'OKAZU'; BinData holds the picture's bytes.
-- Text compares without regard to case, as in Jet.
CREATE TABLE images (
    category TEXT COLLATE NOCASE,
    FileName TEXT COLLATE NOCASE,
    BinData BLOB,
    Cal NUMERIC,
    Tanka NUMERIC
);
