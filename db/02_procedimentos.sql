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
