-- The MFA tables, and the two tables of the program that they refer to. Run the first time the program opens a database file.

CREATE TABLE IF NOT EXISTS Tb_Utilizador (
    Id INTEGER PRIMARY KEY,
    Login TEXT NOT NULL UNIQUE,
    Email TEXT
);

CREATE TABLE IF NOT EXISTS Tb_Perfil (
    Id INTEGER PRIMARY KEY,
    IdAplicacao INTEGER NOT NULL,
    Nome TEXT NOT NULL
);

CREATE TABLE IF NOT EXISTS UtilizadorMfa (
    FK_Utilizador INTEGER PRIMARY KEY REFERENCES Tb_Utilizador (Id),
    SecretKey TEXT,
    Method TEXT NOT NULL,
    ActivatedAt DATETIME NOT NULL,
    LastUsedAt DATETIME
);

CREATE TABLE IF NOT EXISTS UtilizadorMfaLog (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    FK_Utilizador INTEGER NOT NULL REFERENCES Tb_Utilizador (Id),
    LogDate DATETIME NOT NULL,
    EventType TEXT NOT NULL,
    Success BOOLEAN NOT NULL,
    IpAddress TEXT,
    UserAgent TEXT,
    Notes TEXT,
    FK_Perfil INTEGER REFERENCES Tb_Perfil (Id)
);

CREATE TABLE IF NOT EXISTS UtilizadorMfaExcecao (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    FK_Utilizador INTEGER NOT NULL REFERENCES Tb_Utilizador (Id),
    DataExpiracao DATETIME NOT NULL,
    Motivo TEXT NOT NULL,
    ConcedidoPor TEXT,
    DeletedOn DATETIME
);

CREATE TABLE IF NOT EXISTS MfaPerfilObrigatorio (
    IdPerfil INTEGER PRIMARY KEY REFERENCES Tb_Perfil (Id),
    IsObrigatorio BOOLEAN NOT NULL,
    UpdatedBy TEXT,
    UpdatedIp TEXT,
    UpdatedOn DATETIME NOT NULL
);
