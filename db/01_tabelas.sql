-- ObmeFen and Painel database, in PostgreSQL's dialect (what the SQL Server stand-in runs). Bit flags are
-- smallint 0/1, as the programs compare them with 0 and 1.
SET search_path = dbo, public;

CREATE TABLE GC_Empresas (
    ID_Empresa   integer PRIMARY KEY,
    DS_Empresa   varchar(100) NOT NULL,
    NM_Fantasia  varchar(100)
);

CREATE TABLE GC_Usuarios (
    ID_Usuario      integer PRIMARY KEY,
    NM_Usuario      varchar(100) NOT NULL,
    NR_CPF          varchar(14),
    DS_Senha        varchar(10),           -- legacy password, kept while GC_SenhaConfig says so
    IN_Inativo      smallint NOT NULL DEFAULT 0,
    IN_Diretoria    smallint NOT NULL DEFAULT 0,
    IN_Gerente      smallint NOT NULL DEFAULT 0,
    IN_Coordenador  smallint NOT NULL DEFAULT 0
);

CREATE TABLE GC_UsuarioSenha (
    ID_Usuario   integer PRIMARY KEY REFERENCES GC_Usuarios,
    DS_Hash      varchar(200),
    DT_Bloqueio  timestamp,
    QT_Erros     integer NOT NULL DEFAULT 0
);

CREATE TABLE GC_SenhaConfig (
    ID_Config             integer PRIMARY KEY,
    IN_ApagarSenhaAntiga  smallint NOT NULL DEFAULT 0
);

CREATE TABLE GC_Maquinas (
    ID_Maq      serial PRIMARY KEY,
    DS_Maq      varchar(100) NOT NULL UNIQUE,
    IP_Maq      varchar(45),
    IN_Ativo    smallint NOT NULL DEFAULT 0,
    DT_UltAces  timestamp,
    IN_ConnFTP  smallint NOT NULL DEFAULT 0,
    DT_ConnFTP  timestamp,
    IN_Extert   smallint NOT NULL DEFAULT 0
);
