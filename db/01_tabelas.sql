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

-- Companies each user may work with (Frm_Lembrete lists them)
CREATE TABLE GC_AcEmpresas (
    ID_Empresa  integer NOT NULL REFERENCES GC_Empresas,
    ID_Usuario  integer NOT NULL REFERENCES GC_Usuarios,
    PRIMARY KEY (ID_Empresa, ID_Usuario)
);

-- Reminders. TP_Repetir: NAO, MENSAL or ANUAL. Either for the creator, for one user (ID_UsuarioDest) or
-- for everybody (IN_Todos).
CREATE TABLE GC_Lembretes (
    ID_Lembrete     serial PRIMARY KEY,
    DS_Lembrete     varchar(200) NOT NULL,
    DT_Lembrete     timestamp NOT NULL,
    TP_Repetir      varchar(10) NOT NULL DEFAULT 'NAO',
    ID_Empresa      integer REFERENCES GC_Empresas,
    ID_Arquivo      integer,
    IN_Todos        smallint NOT NULL DEFAULT 0,
    ID_UsuarioDest  integer REFERENCES GC_Usuarios,
    ID_Usuario      integer NOT NULL REFERENCES GC_Usuarios
);

-- Indicators (KPI), their current values and the users they are released to. TP_Sentido: MAIOR (higher is
-- better) or MENOR; VL_Meta NULL means no goal.
CREATE TABLE GMI_KPI (
    ID_KPI      integer PRIMARY KEY,
    DS_Modulo   varchar(20) NOT NULL,
    DS_KPI      varchar(120) NOT NULL,
    DS_Onde     varchar(120),
    DS_Unidade  varchar(5) NOT NULL DEFAULT '',
    TP_Sentido  varchar(5) NOT NULL DEFAULT 'MAIOR',
    VL_Meta     numeric(18, 2),
    IN_Aviso    smallint NOT NULL DEFAULT 0
);

CREATE TABLE GMI_KPIValores (
    ID_KPI       integer PRIMARY KEY REFERENCES GMI_KPI,
    VL_KPI       numeric(18, 2) NOT NULL DEFAULT 0,
    DT_UltAtual  timestamp
);

CREATE TABLE GMI_KPIUsuarios (
    ID_KPI      integer NOT NULL REFERENCES GMI_KPI,
    ID_Usuario  integer NOT NULL REFERENCES GC_Usuarios,
    PRIMARY KEY (ID_KPI, ID_Usuario)
);

-- Projects (GEmp module) and the dashboards of Painel, each with its indicators in order
CREATE TABLE GEmp_Empreendimentos (
    ID_Empreen  integer PRIMARY KEY,
    NM_Empreen  varchar(100) NOT NULL
);

CREATE TABLE GMI_Painel (
    ID_Painel    integer PRIMARY KEY,
    DS_Painel    varchar(100) NOT NULL,
    ID_Empresa   integer NOT NULL REFERENCES GC_Empresas,
    ID_Empreen   integer REFERENCES GEmp_Empreendimentos,
    QT_KPITela   integer,
    QT_SegTroca  integer
);

CREATE TABLE GMI_PainelKPI (
    ID_Painel  integer NOT NULL REFERENCES GMI_Painel,
    ID_KPI     integer NOT NULL REFERENCES GMI_KPI,
    NR_Ordem   integer NOT NULL DEFAULT 0,
    PRIMARY KEY (ID_Painel, ID_KPI)
);

-- File settings (Frm_ConfigArq), a single row
CREATE TABLE GA_Config (
    ID_Config          integer PRIMARY KEY DEFAULT 1,
    IN_ConfAPI         smallint NOT NULL DEFAULT 0,
    DS_URLAPI          varchar(500),
    DS_TokenAPI        text,
    IN_ConfPastaLocal  smallint NOT NULL DEFAULT 0,
    DS_PastaRaiz       text,
    IN_MovArquivo      smallint NOT NULL DEFAULT 0
);

-- File types, with the days before expiry from which a file is listed, and the files
CREATE TABLE GC_TpArq (
    ID_TpArq      integer PRIMARY KEY,
    DS_TpArq      varchar(100) NOT NULL,
    QT_DiasAviso  integer
);

CREATE TABLE GA_Arquivos (
    ID_Arquivo        integer PRIMARY KEY,
    ID_Empresa        integer NOT NULL REFERENCES GC_Empresas,
    ID_TpArquivo      integer REFERENCES GC_TpArq,
    ID_Pasta          integer,
    NM_Arquivo        varchar(150) NOT NULL,
    DS_Exten          varchar(10),
    DT_Val            date,
    NR_Tamanho        bigint,
    DT_Inclu          timestamp,
    ST_Arquivo        char(1),
    ID_UsuarioInclu   integer,
    ID_UsuarioAtuali  integer,
    DT_Atuali         timestamp,
    DS_Hash           char(64),
    TP_Origem         char(1)
);
