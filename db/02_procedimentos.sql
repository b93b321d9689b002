-- Stored procedures, as PostgreSQL functions: the SQL Server stand-in calls them by name with named
-- parameters and sends their OUT parameters back as the callers' OUTPUT parameters.
SET search_path = dbo, public;

-- Password state of a user (Cls_LoginSeguro). F: a wrong try; the fifth in a row blocks the CPF for 15
-- minutes and returns the end of the block. O: clears the count. M: stores the hash of a legacy
-- password. T: new hash, with the legacy copy in DS_Senha while IN_ApagarSenhaAntiga is off. D: as T,
-- and unblocks. L: unblocks.
CREATE FUNCTION PGC_Senha(
    VR_TP_ACAO char(1), VR_ID_USUARIO integer, VR_DS_HASH varchar(200) DEFAULT NULL,
    VR_DS_COPIA varchar(10) DEFAULT NULL, VR_DS_TPVERIFPROX varchar(60) DEFAULT NULL,
    VR_ID_SESSAO_MANTER char(64) DEFAULT NULL,
    OUT VR_DT_BLOQUEIO_RETORNO timestamp, OUT VR_DS_RETORNO varchar(500))
LANGUAGE plpgsql AS $$
DECLARE
    V_Apagar smallint;
BEGIN
    IF NOT EXISTS (SELECT 1 FROM GC_Usuarios U WHERE U.ID_Usuario = VR_ID_USUARIO) THEN
        VR_DS_RETORNO := 'ERRO: USUÁRIO NÃO ENCONTRADO.';
        RETURN;
    END IF;
    INSERT INTO GC_UsuarioSenha (ID_Usuario) VALUES (VR_ID_USUARIO) ON CONFLICT (ID_Usuario) DO NOTHING;
    SELECT COALESCE(MAX(C.IN_ApagarSenhaAntiga), 0) INTO V_Apagar FROM GC_SenhaConfig C WHERE C.ID_Config = 1;

    CASE VR_TP_ACAO
        WHEN 'F' THEN
            UPDATE GC_UsuarioSenha S SET QT_Erros = S.QT_Erros + 1 WHERE S.ID_Usuario = VR_ID_USUARIO;
            UPDATE GC_UsuarioSenha S SET QT_Erros = 0, DT_Bloqueio = LOCALTIMESTAMP(0) + interval '15 minutes'
             WHERE S.ID_Usuario = VR_ID_USUARIO AND S.QT_Erros >= 5
            RETURNING S.DT_Bloqueio INTO VR_DT_BLOQUEIO_RETORNO;
        WHEN 'O' THEN
            UPDATE GC_UsuarioSenha S SET QT_Erros = 0 WHERE S.ID_Usuario = VR_ID_USUARIO;
        WHEN 'M' THEN
            UPDATE GC_UsuarioSenha S SET DS_Hash = VR_DS_HASH WHERE S.ID_Usuario = VR_ID_USUARIO;
        WHEN 'T', 'D' THEN
            UPDATE GC_UsuarioSenha S SET DS_Hash = VR_DS_HASH WHERE S.ID_Usuario = VR_ID_USUARIO;
            UPDATE GC_Usuarios U SET DS_Senha = CASE WHEN V_Apagar = 1 THEN NULL ELSE VR_DS_COPIA END
             WHERE U.ID_Usuario = VR_ID_USUARIO;
            IF VR_TP_ACAO = 'D' THEN
                UPDATE GC_UsuarioSenha S SET QT_Erros = 0, DT_Bloqueio = NULL WHERE S.ID_Usuario = VR_ID_USUARIO;
            END IF;
        WHEN 'L' THEN
            UPDATE GC_UsuarioSenha S SET QT_Erros = 0, DT_Bloqueio = NULL WHERE S.ID_Usuario = VR_ID_USUARIO;
        ELSE
            VR_DS_RETORNO := 'ERRO: AÇÃO ' || VR_TP_ACAO || ' INVÁLIDA.';
            RETURN;
    END CASE;
    VR_DS_RETORNO := 'OK';
END $$;

-- Workstations (Frm_ConfigMaq). ID 0 registers a new machine while fewer than VR_QT_MAQUINAS are active;
-- a known ID is updated; an unknown one is not found.
CREATE FUNCTION PGC_Maquinas(
    VR_ID_MAQ integer, VR_IP_MAQ varchar(45), VR_DS_MAQ varchar(100), VR_DT_ULT_ACES timestamp DEFAULT NULL,
    VR_IN_CONN_FTP smallint DEFAULT 0, VR_DT_CONN_FTP timestamp DEFAULT NULL, VR_IN_EXTERT smallint DEFAULT 0,
    VR_QT_MAQUINAS integer DEFAULT 1,
    OUT VR_ID_MAQ_RETORNO integer, OUT VR_DS_RETORNO varchar(500))
LANGUAGE plpgsql AS $$
BEGIN
    IF COALESCE(VR_ID_MAQ, 0) = 0 THEN
        IF (SELECT COUNT(*) FROM GC_Maquinas M WHERE M.IN_Ativo = 1) >= VR_QT_MAQUINAS THEN
            VR_DS_RETORNO := 'LIMITE DE ' || VR_QT_MAQUINAS || ' MÁQUINA(S) DA LICENÇA ATINGIDO.';
            RETURN;
        END IF;
        INSERT INTO GC_Maquinas (DS_Maq, IP_Maq, DT_UltAces, IN_ConnFTP, DT_ConnFTP, IN_Extert)
        VALUES (VR_DS_MAQ, VR_IP_MAQ, COALESCE(VR_DT_ULT_ACES, LOCALTIMESTAMP(0)), COALESCE(VR_IN_CONN_FTP, 0), VR_DT_CONN_FTP, COALESCE(VR_IN_EXTERT, 0))
        RETURNING ID_Maq INTO VR_ID_MAQ_RETORNO;
    ELSE
        UPDATE GC_Maquinas M SET DS_Maq = VR_DS_MAQ, IP_Maq = VR_IP_MAQ, DT_UltAces = COALESCE(VR_DT_ULT_ACES, LOCALTIMESTAMP(0)),
               IN_ConnFTP = COALESCE(VR_IN_CONN_FTP, 0), DT_ConnFTP = VR_DT_CONN_FTP, IN_Extert = COALESCE(VR_IN_EXTERT, 0)
         WHERE M.ID_Maq = VR_ID_MAQ
        RETURNING M.ID_Maq INTO VR_ID_MAQ_RETORNO;
        IF VR_ID_MAQ_RETORNO IS NULL THEN
            VR_DS_RETORNO := 'MÁQUINA NÃO LOCALIZADA.';
            RETURN;
        END IF;
    END IF;
    VR_DS_RETORNO := 'OK';
END $$;

-- The indicators released to a user (Frm_Menu's panel); with VR_IN_SoAvisos = 1 only those marked as a
-- warning.
CREATE FUNCTION PGMI_KPIUsuario(VR_ID_Usuario integer, VR_IN_SoAvisos smallint DEFAULT 0)
RETURNS TABLE (ID_KPI integer, DS_Modulo varchar, DS_KPI varchar, DS_Onde varchar, VL_KPI numeric,
               DS_Unidade varchar, TP_Sentido varchar)
LANGUAGE sql STABLE AS $$
    SELECT K.ID_KPI, K.DS_Modulo, K.DS_KPI, K.DS_Onde, COALESCE(V.VL_KPI, 0) AS VL_KPI, K.DS_Unidade, K.TP_Sentido
      FROM GMI_KPI K
      JOIN GMI_KPIUsuarios U ON U.ID_KPI = K.ID_KPI AND U.ID_Usuario = VR_ID_Usuario
      LEFT JOIN GMI_KPIValores V ON V.ID_KPI = K.ID_KPI
     WHERE COALESCE(VR_IN_SoAvisos, 0) = 0 OR K.IN_Aviso = 1
     ORDER BY K.DS_Modulo, K.ID_KPI
$$;

-- The indicators of a dashboard, in its order (Painel's Frm_Painel)
CREATE FUNCTION PGMI_PainelValores(VR_ID_Painel integer)
RETURNS TABLE (DS_KPI varchar, DS_Modulo varchar, VL_KPI numeric, VL_Meta numeric, TP_Sentido varchar,
               DS_Unidade varchar, DT_UltAtual timestamp)
LANGUAGE sql STABLE AS $$
    SELECT K.DS_KPI, K.DS_Modulo, COALESCE(V.VL_KPI, 0) AS VL_KPI, K.VL_Meta, K.TP_Sentido, K.DS_Unidade, V.DT_UltAtual
      FROM GMI_PainelKPI P
      JOIN GMI_KPI K ON K.ID_KPI = P.ID_KPI
      LEFT JOIN GMI_KPIValores V ON V.ID_KPI = K.ID_KPI
     WHERE P.ID_Painel = VR_ID_Painel
     ORDER BY P.NR_Ordem, K.ID_KPI
$$;

-- Reminders (Frm_Lembrete). GRAVAR: a new one when VR_ID_Lembrete is 0 (its ID comes back in it), else an
-- edit; EXCLUIR. Only the creator edits or deletes; sending to another user needs a role (Diretoria,
-- Gerente or Coordenador), sending to everybody needs Diretoria.
CREATE FUNCTION PGC_Lembrete(
    INOUT VR_ID_Lembrete integer, VR_DS_Lembrete varchar(200) DEFAULT NULL, VR_DT_Lembrete timestamp DEFAULT NULL,
    VR_TP_Repetir varchar(10) DEFAULT 'NAO', VR_ID_Empresa integer DEFAULT NULL, VR_ID_Arquivo integer DEFAULT NULL,
    VR_IN_Todos smallint DEFAULT 0, VR_ID_UsuarioDest integer DEFAULT NULL, VR_ID_Usuario integer DEFAULT NULL,
    VR_TP_Acao varchar(10) DEFAULT NULL, OUT VR_DS_RETORNO varchar(500))
LANGUAGE plpgsql AS $$
DECLARE
    V_Criador integer;
    V_Diretoria smallint;
    V_Cargo smallint;
BEGIN
    SELECT U.IN_Diretoria, GREATEST(U.IN_Diretoria, U.IN_Gerente, U.IN_Coordenador) INTO V_Diretoria, V_Cargo
      FROM GC_Usuarios U WHERE U.ID_Usuario = VR_ID_Usuario;
    IF NOT FOUND THEN
        VR_DS_RETORNO := 'ERRO: USUÁRIO NÃO ENCONTRADO.';
        RETURN;
    END IF;

    IF COALESCE(VR_ID_Lembrete, 0) <> 0 THEN
        SELECT L.ID_Usuario INTO V_Criador FROM GC_Lembretes L WHERE L.ID_Lembrete = VR_ID_Lembrete;
        IF NOT FOUND THEN
            VR_DS_RETORNO := 'ERRO: LEMBRETE NÃO ENCONTRADO.';
            RETURN;
        END IF;
        IF V_Criador <> VR_ID_Usuario THEN
            VR_DS_RETORNO := 'ERRO: SÓ QUEM CRIOU O LEMBRETE PODE ALTERÁ-LO OU EXCLUÍ-LO.';
            RETURN;
        END IF;
    END IF;

    IF VR_TP_Acao = 'EXCLUIR' THEN
        DELETE FROM GC_Lembretes L WHERE L.ID_Lembrete = VR_ID_Lembrete;
        VR_DS_RETORNO := 'LEMBRETE EXCLUÍDO.';
        RETURN;
    ELSIF VR_TP_Acao IS DISTINCT FROM 'GRAVAR' THEN
        VR_DS_RETORNO := 'ERRO: AÇÃO INVÁLIDA.';
        RETURN;
    END IF;

    IF trim(COALESCE(VR_DS_Lembrete, '')) = '' THEN
        VR_DS_RETORNO := 'ERRO: ESCREVA O LEMBRETE.';
        RETURN;
    ELSIF VR_DT_Lembrete IS NULL THEN
        VR_DS_RETORNO := 'ERRO: DATA OU HORA INVÁLIDA.';
        RETURN;
    ELSIF COALESCE(VR_IN_Todos, 0) = 1 AND V_Diretoria <> 1 THEN
        VR_DS_RETORNO := 'ERRO: SÓ A DIRETORIA ENVIA LEMBRETE PARA TODOS.';
        RETURN;
    ELSIF VR_ID_UsuarioDest IS NOT NULL AND VR_ID_UsuarioDest <> VR_ID_Usuario AND V_Cargo <> 1 THEN
        VR_DS_RETORNO := 'ERRO: SÓ DIRETORIA, GERÊNCIA OU COORDENAÇÃO ENVIAM LEMBRETE PARA OUTRO USUÁRIO.';
        RETURN;
    END IF;

    IF COALESCE(VR_ID_Lembrete, 0) = 0 THEN
        INSERT INTO GC_Lembretes (DS_Lembrete, DT_Lembrete, TP_Repetir, ID_Empresa, ID_Arquivo, IN_Todos, ID_UsuarioDest, ID_Usuario)
        VALUES (VR_DS_Lembrete, VR_DT_Lembrete, COALESCE(VR_TP_Repetir, 'NAO'), VR_ID_Empresa, VR_ID_Arquivo,
                COALESCE(VR_IN_Todos, 0), VR_ID_UsuarioDest, VR_ID_Usuario)
        RETURNING ID_Lembrete INTO VR_ID_Lembrete;
    ELSE
        UPDATE GC_Lembretes L SET DS_Lembrete = VR_DS_Lembrete, DT_Lembrete = VR_DT_Lembrete,
               TP_Repetir = COALESCE(VR_TP_Repetir, 'NAO'), ID_Empresa = VR_ID_Empresa, ID_Arquivo = VR_ID_Arquivo,
               IN_Todos = COALESCE(VR_IN_Todos, 0), ID_UsuarioDest = VR_ID_UsuarioDest
         WHERE L.ID_Lembrete = VR_ID_Lembrete;
    END IF;
    VR_DS_RETORNO := 'LEMBRETE GRAVADO.';
END $$;

-- File settings (Frm_ConfigArq): keeps the single row.
CREATE FUNCTION PGA_Config(
    VR_IN_CONFIG_API smallint, VR_DS_URL_API varchar(500), VR_DS_TOKEN_API text, VR_IN_CONFIG_PASTA_LOCAL smallint,
    VR_DS_PASTA_RAIZ text, VR_IN_MOV_ARQUIVO smallint, OUT VR_DS_RETORNO varchar(500))
LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO GA_Config (ID_Config, IN_ConfAPI, DS_URLAPI, DS_TokenAPI, IN_ConfPastaLocal, DS_PastaRaiz, IN_MovArquivo)
    VALUES (1, VR_IN_CONFIG_API, VR_DS_URL_API, VR_DS_TOKEN_API, VR_IN_CONFIG_PASTA_LOCAL, VR_DS_PASTA_RAIZ, VR_IN_MOV_ARQUIVO)
    ON CONFLICT (ID_Config) DO UPDATE SET IN_ConfAPI = EXCLUDED.IN_ConfAPI, DS_URLAPI = EXCLUDED.DS_URLAPI,
        DS_TokenAPI = EXCLUDED.DS_TokenAPI, IN_ConfPastaLocal = EXCLUDED.IN_ConfPastaLocal,
        DS_PastaRaiz = EXCLUDED.DS_PastaRaiz, IN_MovArquivo = EXCLUDED.IN_MovArquivo;
    VR_DS_RETORNO := 'OK';
END $$;
